' Deletes a run of picture positions from one of two album object sets and closes the gap by
' moving every later position forward. Index picks the set: 0 also carries thumbnails, size rates,
' alignment and picture info, and 1 carries the Mamezu arrays. Both sets share per-kind object
' collections keyed by position, along with per-position count arrays. The work runs in three
' passes that must stay in order: remove the objects at the deleted positions, shift positions
' NStart+NKosu..NEnd down by NKosu, then reset the last NKosu positions to empty defaults. Counts
' and keys are kept in step, so position i owns keys (i-1)*ObjectNumPerPic+1 through
' (i-1)*ObjectNumPerPic+count.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray

	'===============================================================================
	'    Module    : cAlbumObjectArray
	'    Create    : 2001/03/07
	'    Update    :
	'    Comment   : 全ページの各配置オブジェクト数を定義する関数
	'===============================================================================
    '文字オブジェクト
    '画像以外の作成オブジェクト
    '追加画像オブジェクト
    '追加画像オブジェクト

    '===================================================================================================
    '機能      :表示位置に存在するオブジェクトを消す
    '
    '
    '返り値    :なし
    '
    '機能説明  :
    '
    '
    '備考      :
    '
    '
    '          :
    '
    '
    '作成日時  :2007/05/23
    '変更履歴  :
    '
    '
    '===================================================================================================
    Public Sub SubPseudDeleteAlbumObjectByPic(ByVal Index As Integer, ByVal NStart As Integer, ByVal NKosu As Integer, ByVal NEnd As Integer)
        'UPGRADE_WARNING: オブジェクト colColection を解決できませんでした。 詳細についてはクリックしてください。
        Dim colColection As Object
        ' Kosu holds the count read for the current kind and position; in the shift pass it is
        ' also the value written back as the destination count.
        Dim Kosu As Integer
        ' k runs from 1 so that it matches the key offsets within a position's block.
        Dim i, k As Integer

        ' Errors are skipped rather than raised, so a Remove or lookup on an absent key just moves
        ' on to the next statement; the move blocks below rely on this, since a failed lookup
        ' leaves colColection unchanged.
        On Error Resume Next

        If Index = 1 Then
            Kosu = k
        End If

        '消した後の位置から、前に詰める
        '消したい部分
        For i = NStart To NStart + NKosu - 1
            '数字オブジェクトの数のカウント用の変数
            '消していく回数は１ページのオブジェクトの数
            '   ========   文字オブジェクト   ========

            '横書きテキスト
            Kosu = YokoTextBoxArray(Index, i)
            ' Keys are built as (i-1)*ObjectNumPerPic+k, giving each position its own block; for
            ' example, were ObjectNumPerPic 10, the second object at position 3 would use key
            ' "22". Only as many keys as the count array records are removed, so that count must
            ' match the collection.
            For k = 1 To Kosu
                m_colYokoTextBox(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k


            '吹き出し
            Kosu = LineBalloonArray(Index, i)
            ' Each kind repeats the same read-count-then-remove pattern; the count arrays are not
            ' cleared here because the shift pass or the final pass later overwrites or zeroes
            ' every position from NStart to NEnd.
            For k = 1 To Kosu
                m_colLineBalloon(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '縦書きテキスト
            Kosu = TateTextBoxArray(Index, i)
            For k = 1 To Kosu
                m_colTateTextBox(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '   ========   画像以外の作成オブジェクト   ========

            '矢印
            Kosu = ArrowArray(Index, i)
            For k = 1 To Kosu
                m_colArrow(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '円・楕円
            Kosu = EllipseArray(Index, i)
            For k = 1 To Kosu
                m_colEllipse(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '四角
            Kosu = RectArray(Index, i)
            For k = 1 To Kosu
                m_colRect(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '直線
            Kosu = LineArray(Index, i)
            For k = 1 To Kosu
                m_colLine(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '大カッコ
            Kosu = BracketsArray(Index, i)
            For k = 1 To Kosu
                m_colBrackets(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '中カッコ
            Kosu = CurlyBraceArray(Index, i)
            For k = 1 To Kosu
                m_colCurlyBrace(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '左矢印
            Kosu = LeftBracketArray(Index, i)
            For k = 1 To Kosu
                m_colLeftBracket(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            'クリップボード又はファイルからの貼付オブジェクト
            Kosu = ClipPicArray(Index, i)
            For k = 1 To Kosu
                m_colClipPic(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            'ポリゴン
            Kosu = PolygonArray(Index, i)
            For k = 1 To Kosu
                m_colPolygon(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '支柱
            Kosu = PoleArray(Index, i)
            For k = 1 To Kosu
                m_colPole(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            'グループ（シェイプグループ）
            Kosu = GroupArray(Index, i)
            For k = 1 To Kosu
                m_colGroup(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            'メジャーの数
            Kosu = MeasureArray(Index, i)
            ' Measure, lead and added-line objects are removed the same way as the other kinds.
            For k = 1 To Kosu
                m_colMeasure(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '先導線の数
            Kosu = LeadArray(Index, i)
            For k = 1 To Kosu
                m_colLead(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

            '追加線の数
            Kosu = AddLineArray(Index, i)
            For k = 1 To Kosu
                m_colAddLine(Index).Remove(CStr((i - 1) * ObjectNumPerPic + k))
            Next k

        Next i

        ' Ascending order matters, because each destination i is free before objects are added to
        ' it. Either the removal pass emptied it, or it was the source of an earlier iteration and
        ' its objects were already moved. Example: with NStart=2, NKosu=1 and NEnd=5, position 2
        ' is deleted, then 3→2, 4→3 and 5→4 are moved, and the final pass clears 5.
        For i = NStart To NEnd - NKosu
            If Index = 0 Then
                ' Set 0 shifts the per-picture thumbnail entry together with that position's
                ' objects so the two stay aligned.
                m_AlbumThumbBitmap(i) = m_AlbumThumbBitmap(i + NKosu)
                ' Size rate and both alignments are copied only while i is non-negative and the
                ' source index i+NKosu is within the bound GetUbound reports for m_PicSizeRates.
                If i >= 0 And i + NKosu <= GetUbound(m_PicSizeRates, 0) Then
                    m_PicSizeRates(i) = m_PicSizeRates(i + NKosu)
                    m_PicAlignH(i) = m_PicAlignH(i + NKosu)
                    m_PicAlignV(i) = m_PicAlignV(i + NKosu)
                End If
                ' m_AlbumPicInfo is checked against its own upper bound, independently of
                ' m_PicSizeRates.
                If i >= 0 And i + NKosu <= GetUbound(m_AlbumPicInfo, 0) Then
                    m_AlbumPicInfo(i) = m_AlbumPicInfo(i + NKosu)
                End If
            Else
                ' Set 1 shifts the three Mamezu arrays instead; they are one-dimensional and are
                ' not indexed by Index.
                MamezuShowArray(i) = MamezuShowArray(i + NKosu)
                MamezuPicArray(i) = MamezuPicArray(i + NKosu)
                MamezuSizeArray(i) = MamezuSizeArray(i + NKosu)
            End If

            '文字オブジェクト
            '横書きテキスト
            Kosu = YokoTextBoxArray(Index, i + NKosu)
            ' The source count comes from position i+NKosu, and each object is moved from offset k
            ' in the source key block to the same offset k in the destination block.
            For k = 1 To Kosu
                ' A missing key raises an error that On Error Resume Next skips, so the assignment
                ' does not happen and colColection keeps its prior value.
                colColection = m_colYokoTextBox(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                ' Only a found object is moved; a missing one is passed over but still counted in
                ' the count copied below.
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colYokoTextBox(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    ' The source entry is removed first and the object is then added back with the
                    ' string built from destination position i, so it does not sit under both
                    ' keys.
                    m_colYokoTextBox(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    ' Resetting to Nothing is what makes the Is Nothing test meaningful on the
                    ' next k. Without it, a failed lookup would leave the previous object in
                    ' colColection and add it a second time.
                    colColection = Nothing
                End If
            Next k
            ' The destination count takes the source count as read, whether or not every object
            ' was found.
            YokoTextBoxArray(Index, i) = Kosu

            '吹き出し
            Kosu = LineBalloonArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colLineBalloon(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colLineBalloon(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colLineBalloon(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            LineBalloonArray(Index, i) = Kosu

            '縦書きテキスト
            Kosu = TateTextBoxArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colTateTextBox(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colTateTextBox(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colTateTextBox(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            TateTextBoxArray(Index, i) = Kosu

            '画像以外の作成オブジェクト
            '矢印
            Kosu = ArrowArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colArrow(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colArrow(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colArrow(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            ' Each kind has its own collection and count array, so shifting one kind never
            ' disturbs another kind's keys.
            ArrowArray(Index, i) = Kosu

            '円・楕円
            Kosu = EllipseArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colEllipse(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colEllipse(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colEllipse(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            EllipseArray(Index, i) = Kosu

            '四角
            Kosu = RectArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colRect(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colRect(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colRect(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            RectArray(Index, i) = Kosu

            '直線
            Kosu = LineArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colLine(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colLine(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colLine(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            LineArray(Index, i) = Kosu

            '大カッコ
            Kosu = BracketsArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colBrackets(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colBrackets(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colBrackets(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            BracketsArray(Index, i) = Kosu

            '中カッコ
            Kosu = CurlyBraceArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colCurlyBrace(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colCurlyBrace(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colCurlyBrace(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            CurlyBraceArray(Index, i) = Kosu

            '左矢印
            Kosu = LeftBracketArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colLeftBracket(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colLeftBracket(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colLeftBracket(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            LeftBracketArray(Index, i) = Kosu

            'クリップボード又はファイルからの貼付オブジェクト
            Kosu = ClipPicArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colClipPic(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colClipPic(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colClipPic(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            ClipPicArray(Index, i) = Kosu

            'ポリゴン
            Kosu = PolygonArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colPolygon(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colPolygon(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colPolygon(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            PolygonArray(Index, i) = Kosu

            '支柱
            Kosu = PoleArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colPole(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colPole(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colPole(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            PoleArray(Index, i) = Kosu

            'グループ（シェイプグループ）
            Kosu = GroupArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colGroup(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colGroup(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colGroup(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            GroupArray(Index, i) = Kosu

            'メジャー
            Kosu = MeasureArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colMeasure(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colMeasure(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colMeasure(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            ' Measure, lead and added-line objects shift like the rest, so a position's whole
            ' record moves as a unit.
            MeasureArray(Index, i) = Kosu

            '先導
            Kosu = LeadArray(Index, i + NKosu)
            For k = 1 To Kosu
                colColection = m_colLead(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colLead(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colLead(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            LeadArray(Index, i) = Kosu

            '追加線
            Kosu = AddLineArray(Index, i + NKosu)
            ' This is the last kind handled; after it, every count array at i describes what was
            ' at i+NKosu.
            For k = 1 To Kosu
                colColection = m_colAddLine(Index)(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                If colColection Is Nothing Then
                    'なにもしない
                Else
                    '移動元のオブジェクトがあった場合
                    m_colAddLine(Index).Remove(CStr((i + NKosu - 1) * ObjectNumPerPic + k))
                    m_colAddLine(Index).Add(CStr((i - 1) * ObjectNumPerPic + k), colColection)
                    colColection = Nothing
                End If
            Next k
            AddLineArray(Index, i) = Kosu

        Next i

        ' The final pass covers the last NKosu positions, whose objects were moved forward or
        ' removed above; with NStart=2, NKosu=1 and NEnd=5 it touches only position 5. This pass
        ' resets counts and per-picture data only and removes no collection entries.
        For i = NEnd - NKosu + 1 To NEnd

            If Index = 0 Then
                ' The vacated thumbnail slot gets a zero handle and an empty file name.
                m_AlbumThumbBitmap(i).hBitmap = 0
                m_AlbumThumbBitmap(i).strFileName = String.Empty
                ' Defaults are mm_Rate1 with centred horizontal and vertical alignment, and
                ' picture info is reset through cAlbum1.ResetAlbumPicInfo; all four happen only
                ' when i lies within the m_PicSizeRates bound.
                If i >= 0 And i <= GetUbound(m_PicSizeRates, 0) Then
                    m_PicSizeRates(i) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
                    m_PicAlignH(i) = nAlignH.mm_Center
                    m_PicAlignV(i) = nAlignV.mm_vCenter
                    cAlbum1.ResetAlbumPicInfo(i)
                End If
            End If

            '追加オブジェクト以外については、すべてのオブジェクトの数を０にする
            YokoTextBoxArray(Index, i) = 0
            ' With every count at zero, a later removal or shift over these positions runs no
            ' inner loops for them.
            TateTextBoxArray(Index, i) = 0

            ArrowArray(Index, i) = 0
            EllipseArray(Index, i) = 0
            RectArray(Index, i) = 0
            LineArray(Index, i) = 0
            BracketsArray(Index, i) = 0
            CurlyBraceArray(Index, i) = 0
            LeftBracketArray(Index, i) = 0

            ClipPicArray(Index, i) = 0

            LineBalloonArray(Index, i) = 0

            PolygonArray(Index, i) = 0
            PoleArray(Index, i) = 0
            GroupArray(Index, i) = 0

            '追加オブジェクト
            MeasureArray(Index, i) = 0
            LeadArray(Index, i) = 0
            AddLineArray(Index, i) = 0

            ' Vacated Mamezu slots get False, an empty string and EnumMamezuSize.MM_Large.
            If Index = 1 Then
                MamezuShowArray(i) = False
                MamezuPicArray(i) = String.Empty
                MamezuSizeArray(i) = EnumMamezuSize.MM_Large
            End If
        Next i

    End Sub

End Module
End Namespace
