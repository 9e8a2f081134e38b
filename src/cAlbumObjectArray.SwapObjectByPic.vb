' Exchanges everything attached to two picture slots, NDest and NSrc, for the set of collections
' chosen by Index, so that each slot ends up with what the other held. When Index is 0, the
' thumbnail handle, the file name and the size-rate entries are swapped; for any other Index, the
' three Mamezu arrays are swapped instead. Then each overlay kind is exchanged in turn, through
' its count array and its keyed collection. The destination's objects are lifted into OvlDum, the
' source's objects are re-keyed into the destination's key block, and the lifted objects are
' re-added under the source's keys. Keys are the string form of (slot - 1) * ObjectNumPerPic +
' position, so each slot owns a block of ObjectNumPerPic keys. Errors are skipped rather than
' raised, so the caller gets no signal when part of a swap fails.
Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray

    ''' <summary>
    ''' Index picks both the branch below (0 versus any other value) and the first subscript of
    ''' every count array and collection. Slots are treated as 1-based: slot 1 owns keys 1 through
    ''' ObjectNumPerPic. If NDest equals NSrc, the destination objects are lifted, the source
    ''' lookups find those keys already vacated, and the lifted objects are put back under the same
    ''' keys, so nothing moves.
    ''' </summary>
    Public Sub SubPseudSwapAlbumObjectByPic(ByVal Index As Integer, ByVal NDest As Integer, ByVal NSrc As Integer)
        Dim bDum As Boolean
        ' Holds the destination's objects of the current kind while the source's objects are
        ' moved. Every block reuses it, and it is resized only when the destination count is at
        ' least 1.
        Dim OvlDum() As Object = Nothing
        ' Carries one source object at a time. It is reset to Nothing after each move, so a lookup
        ' that fails on a later position cannot re-add the previous object under a new key.
        Dim vDum As Object
        Dim Cnt As Integer
        Dim MaxNum As Integer
        ' iDum first holds the saved bitmap handle in the Index 0 branch and then serves as the
        ' loop counter in every block, so the handle value is gone once the first loop starts.
        Dim iDum As Integer, lDum As Integer
        Dim sDum As String

        ' From here on, any failing statement is skipped and execution continues with the next
        ' one. If a lookup raises an error, the variable it was assigned to keeps its previous
        ' value instead of stopping the swap.
        On Error Resume Next

        '解除時の図枠を写真へ移す時の swap を行う

        '写真
        If Index = 0 Then

            ' Only the integer handle and the file name change places. No bitmap is created or
            ' released here.
            iDum = m_AlbumThumbBitmap(NDest).hBitmap
            sDum = m_AlbumThumbBitmap(NDest).strFileName
            m_AlbumThumbBitmap(NDest).hBitmap = m_AlbumThumbBitmap(NSrc).hBitmap
            m_AlbumThumbBitmap(NDest).strFileName = m_AlbumThumbBitmap(NSrc).strFileName

            m_AlbumThumbBitmap(NSrc).hBitmap = iDum
            m_AlbumThumbBitmap(NSrc).strFileName = sDum

            ' The size-rate entries are exchanged by a separate routine, which receives NSrc as
            ' its first argument.
            Call SwapPicSizeRateArray(NSrc, NDest)

        Else

            ' These arrays are indexed by slot only, so the same entries are exchanged whatever
            ' nonzero Index is passed. Index 0 never touches them, and a nonzero Index never
            ' touches the thumbnails.
            bDum = MamezuShowArray(NDest)
            MamezuShowArray(NDest) = MamezuShowArray(NSrc)
            MamezuShowArray(NSrc) = bDum

            sDum = MamezuPicArray(NDest)
            MamezuPicArray(NDest) = MamezuPicArray(NSrc)
            MamezuPicArray(NSrc) = sDum

            lDum = MamezuSizeArray(NDest)
            MamezuSizeArray(NDest) = MamezuSizeArray(NSrc)
            MamezuSizeArray(NSrc) = lDum

        End If

        'YokoTextBox
        Cnt = YokoTextBoxArray(Index, NDest)
        ' Cnt is read before any count is overwritten, so it still holds the destination's
        ' original count when it becomes the source's count at the end of the block. When Cnt is
        ' 0, the array keeps whatever size it had, and every loop over it runs zero times.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            ' Example: ObjectNumPerPic = 10, NDest = 2 holding one object, NSrc = 5 holding three.
            ' Here key "11" is lifted. The key blocks of two slots stay apart only while each
            ' count is at most ObjectNumPerPic.
            OvlDum(iDum - 1) = m_colYokoTextBox(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                ' Vacating the destination keys first lets the source objects take those keys
                ' below without meeting the old entries.
                m_colYokoTextBox(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        ' MaxNum is the source count. Each source object keeps its position, so position i in NSrc
        ' becomes position i in NDest; in the example, keys "41" to "43" become "11" to "13".
        MaxNum = YokoTextBoxArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colYokoTextBox(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                ' Removing the source key frees it for the saved destination objects that the last
                ' loop adds.
                m_colYokoTextBox(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colYokoTextBox(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        ' Counts are copied as stored, not recounted, so an empty position inside 1 to MaxNum
        ' remains a gap in the new key block.
        YokoTextBoxArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                ' Continuing the example, the single saved object goes to key "41". The counts end
                ' as 3 for slot 2 and 1 for slot 5.
                m_colYokoTextBox(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            ' Releases the array's reference once the object is back in the collection.
            OvlDum(iDum - 1) = Nothing
        Next
        YokoTextBoxArray(Index, NSrc) = Cnt

        'LineBalloon
        Cnt = LineBalloonArray(Index, NDest)
        ' Same four steps as the text box block, using LineBalloonArray for counts and
        ' m_colLineBalloon for objects. The two must change together, because the loops rely on
        ' the counts to know how many keys to visit.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colLineBalloon(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colLineBalloon(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = LineBalloonArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colLineBalloon(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colLineBalloon(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colLineBalloon(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        LineBalloonArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colLineBalloon(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        LineBalloonArray(Index, NSrc) = Cnt

        'TateTextBox
        Cnt = TateTextBoxArray(Index, NDest)
        ' OvlDum is resized afresh whenever Cnt is at least 1, so entries left over from a longer
        ' previous block never reach this kind's collection.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colTateTextBox(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colTateTextBox(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = TateTextBoxArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colTateTextBox(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colTateTextBox(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colTateTextBox(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        TateTextBoxArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colTateTextBox(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        TateTextBoxArray(Index, NSrc) = Cnt

        'Arrow
        Cnt = ArrowArray(Index, NDest)
        ' Objects only change keys, never identity: the references that leave NDest's block are
        ' the same ones added under NSrc's block below.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colArrow(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colArrow(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = ArrowArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colArrow(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colArrow(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colArrow(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        ArrowArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colArrow(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        ArrowArray(Index, NSrc) = Cnt

        'Ellipse
        Cnt = EllipseArray(Index, NDest)
        ' If the destination has no objects of this kind and the source has some, the source's
        ' block ends empty with a count of 0, because the restore loop runs zero times.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colEllipse(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colEllipse(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = EllipseArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colEllipse(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colEllipse(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colEllipse(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        EllipseArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colEllipse(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        EllipseArray(Index, NSrc) = Cnt

        'Rect
        Cnt = RectArray(Index, NDest)
        ' Positions above a slot's count are never visited, so an object stored beyond the count
        ' stays under its old key and does not move with the swap.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colRect(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colRect(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = RectArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colRect(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colRect(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colRect(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        RectArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colRect(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        RectArray(Index, NSrc) = Cnt

        'Line
        Cnt = LineArray(Index, NDest)
        ' Each kind is handled on its own. A failure inside this block is skipped, and the
        ' remaining kinds are still exchanged.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colLine(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colLine(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = LineArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colLine(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colLine(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colLine(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        LineArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colLine(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        LineArray(Index, NSrc) = Cnt

        'Brackets
        Cnt = BracketsArray(Index, NDest)
        ' Positions start at 1 inside each slot, matching the (slot - 1) * ObjectNumPerPic offset,
        ' so slot 1's first object has key "1".
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colBrackets(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colBrackets(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = BracketsArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colBrackets(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colBrackets(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colBrackets(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        BracketsArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colBrackets(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        BracketsArray(Index, NSrc) = Cnt

        'CurlyBrace
        Cnt = CurlyBraceArray(Index, NDest)
        ' The saved objects are re-added in position order, so within NSrc's key block they keep
        ' the order they had in NDest.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colCurlyBrace(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colCurlyBrace(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = CurlyBraceArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colCurlyBrace(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colCurlyBrace(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colCurlyBrace(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        CurlyBraceArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colCurlyBrace(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        CurlyBraceArray(Index, NSrc) = Cnt

        'LeftBracket
        Cnt = LeftBracketArray(Index, NDest)
        ' Keys are built with CStr, so the collection is addressed by decimal strings, such as
        ' "23" for position 3 of slot 3 when ObjectNumPerPic is 10.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colLeftBracket(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colLeftBracket(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = LeftBracketArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colLeftBracket(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colLeftBracket(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colLeftBracket(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        LeftBracketArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colLeftBracket(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        LeftBracketArray(Index, NSrc) = Cnt

        'ClipPic
        Cnt = ClipPicArray(Index, NDest)
        ' Swapping the same pair twice restores the original keys and counts, because each block
        ' only trades the two slots' contents.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colClipPic(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colClipPic(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = ClipPicArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colClipPic(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colClipPic(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colClipPic(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        ClipPicArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colClipPic(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        ClipPicArray(Index, NSrc) = Cnt

        'Polygon
        Cnt = PolygonArray(Index, NDest)
        ' A destination position that held nothing stays Nothing in OvlDum and is not re-added, so
        ' a gap in NDest's range reappears at the same position under NSrc.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colPolygon(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colPolygon(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = PolygonArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colPolygon(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colPolygon(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colPolygon(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        PolygonArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colPolygon(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        PolygonArray(Index, NSrc) = Cnt

        'Pole
        Cnt = PoleArray(Index, NDest)
        ' The two counts can differ freely; each slot simply takes the other's count, so 0 and 4
        ' become 4 and 0.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colPole(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colPole(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = PoleArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colPole(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colPole(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colPole(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        PoleArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colPole(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        PoleArray(Index, NSrc) = Cnt

        'Group
        Cnt = GroupArray(Index, NDest)
        ' Cnt and MaxNum are reassigned at the start of every block, so no value carries over from
        ' the block above.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colGroup(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colGroup(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = GroupArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colGroup(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colGroup(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colGroup(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        GroupArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colGroup(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        GroupArray(Index, NSrc) = Cnt

        'Measure
        Cnt = MeasureArray(Index, NDest)
        ' With ObjectNumPerPic at 10, swapping slots 1 and 2 exchanges keys "1" to "10" with "11"
        ' to "20", up to each slot's count.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colMeasure(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colMeasure(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = MeasureArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colMeasure(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colMeasure(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colMeasure(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        MeasureArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colMeasure(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        MeasureArray(Index, NSrc) = Cnt

        'Lead
        Cnt = LeadArray(Index, NDest)
        ' Partway through each block, the source keys are vacant and the destination holds the
        ' source's objects; only the last loop fills the source block again.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colLead(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colLead(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = LeadArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colLead(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colLead(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colLead(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        LeadArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colLead(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        LeadArray(Index, NSrc) = Cnt

        'AddLine
        Cnt = AddLineArray(Index, NDest)
        ' This is the last kind handled. After it, the two slots have traded every overlay kind
        ' that this method exchanges, along with the counts.
        If Cnt >= 1 Then ReDim OvlDum(Cnt - 1)
        For iDum = 1 To Cnt
            OvlDum(iDum - 1) = m_colAddLine(Index).Item(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colAddLine(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + iDum))
            End If
        Next
        MaxNum = AddLineArray(Index, NSrc)
        For iDum = 1 To MaxNum
            vDum = m_colAddLine(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
            If vDum IsNot Nothing Then
                m_colAddLine(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + iDum))
                m_colAddLine(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + iDum), vDum)
                vDum = Nothing
            End If
        Next
        AddLineArray(Index, NDest) = MaxNum
        For iDum = 1 To Cnt
            If OvlDum(iDum - 1) IsNot Nothing Then
                m_colAddLine(Index).Add(CStr((NSrc - 1) * ObjectNumPerPic + iDum), OvlDum(iDum - 1))
            End If
            OvlDum(iDum - 1) = Nothing
        Next
        AddLineArray(Index, NSrc) = Cnt

    End Sub


End Module
End Namespace
