' Opens a run of NKosu empty slots right after slot NStart in temporary album Index, for the
' object set chosen by ObjectIndex, by moving every later slot NKosu positions higher. A first
' pass walks the slots from the top down. It copies per-slot picture or Mamezu data and, for each
' kind of drawn object, rekeys that slot's collection entries and copies its per-slot count. A
' second pass resets the vacated slots NStart+1 through NStart+NKosu to defaults and zero counts,
' then the album is marked dirty. On Error Resume Next suppresses errors throughout, so a failing
' statement is simply skipped and execution goes on with the next one.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut
    'tempAlbum中貼り込みの途中の１ミス頁で追加が発生した場合に追加分のオブジェクトを移動する
    Public Sub tempAlbumSubPseudAddAlbumObjectByPic(ByVal Index As Integer, ByVal ObjectIndex As Integer, ByVal NStart As Integer, ByVal NKosu As Integer)
        ' i is the destination slot and i - NKosu the source slot; j walks the 1-based item
        ' numbers inside one slot.
        Dim i, j As Integer
        Dim X As Integer
        ' Holds one object between its Remove and its Add. It is reset to Nothing after every
        ' move, so a later failed Item lookup, whose assignment is skipped, leaves it Nothing and
        ' does not re-add the object moved before.
        Dim CheckObj As Object
        '---------------------------------------------------------------------------------------
        '   シグナル一覧
        '---------------------------------------------------------------------------------------
        '１－－－－－オブジェクトをＮｋｏｓｕ分後ろに移動
        '２－－－－－新規追加するオブジェクトのプロパティを初期化
        On Error Resume Next
        '---------------------------------------------------------------------------------------
        '１--オブジェクトをＮｋｏｓｕ分後ろに移動
        For i = cDrawPicture.GetUbound(tempAlbumYokoTextBoxArray(Index)(0), 0) To (NStart + NKosu + 1) Step -1
            ' The enclosing loop runs downward from the upper bound of set 0's horizontal text-box
            ' count array to NStart + NKosu + 1, so each slot's contents are copied out before
            ' that slot is overwritten from below. Example: with NStart = 2, NKosu = 3 and upper
            ' bound 10, slots 7 down to 3 move to 10 down to 6. Set 0 carries the per-picture
            ' arrays and any other set carries the Mamezu arrays.
            If ObjectIndex = 0 Then
                tempAlbumThumbBitmap(Index)(i) = tempAlbumThumbBitmap(Index)(i - NKosu)    '2003/02/20
                ' Size rates and alignments move only where both destination and source lie inside
                ' the size-rate array's bound, which is checked separately from the text-box count
                ' array that limits the loop; the alignment arrays are tested against that same
                ' bound.
                If i <= cDrawPicture.GetUbound(tempAlbumPicSizeRates(Index), 0) And i - NKosu >= 0 Then
                    tempAlbumPicSizeRates(Index)(i) = tempAlbumPicSizeRates(Index)(i - NKosu)       '2003/07/01
                    tempAlbumPicAlignH(Index)(i) = tempAlbumPicAlignH(Index)(i - NKosu)           '2003/07/04
                    tempAlbumPicAlignV(Index)(i) = tempAlbumPicAlignV(Index)(i - NKosu)           '2003/07/04
                End If
                ' Picture info is checked against its own upper bound rather than the size-rate
                ' array's.
                If i <= cDrawPicture.GetUbound(tempAlbumPicInfo(Index), 0) And i - NKosu >= 0 Then   '2003/07/16
                    tempAlbumPicInfo(Index)(i) = tempAlbumPicInfo(Index)(i - NKosu)        '2003/07/04
                End If
            Else
                'ADD START 2003/06/06
                tempAlbumMamezuShowArray(Index)(i) = tempAlbumMamezuShowArray(Index)(i - NKosu)
                ' For any nonzero ObjectIndex the Mamezu visibility, picture and size move
                ' together without bound checks, so the three arrays stay aligned slot for slot.
                tempAlbumMamezuPicArray(Index)(i) = tempAlbumMamezuPicArray(Index)(i - NKosu)
                'ADD START 2003/06/06
                tempAlbumMamezuSizeArray(Index)(i) = tempAlbumMamezuSizeArray(Index)(i - NKosu)
                'ADD END 2003/06/06
            End If
            'テキストボックスのコレクション
            X = tempAlbumYokoTextBoxArray(Index)(ObjectIndex)(i - NKosu)
            ' Items of slot s are stored under string keys (s - 1) * 1000 + j for j = 1 to that
            ' slot's count. Moving item 2 from slot 4 to slot 7 (NKosu = 3) rekeys it from "3002"
            ' to "6002". Keys of different slots stay distinct only while no slot holds more than
            ' 1000 items.
            For j = 1 To X
                ' When the key is missing, CheckObj stays Nothing, either from a Nothing result or
                ' because the assignment was skipped after an error, so the move below is
                ' bypassed.
                CheckObj = tempAlbumcolYokoTextBox(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    ' Remove runs before Add so the object is never held under both its old and
                    ' its new key.
                    tempAlbumcolYokoTextBox(Index)(ObjectIndex).Remove((CStr((i - NKosu - 1) * 1000 + j)))
                    tempAlbumcolYokoTextBox(Index)(ObjectIndex).Add((CStr((i - 1) * 1000 + j)), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            ' The count is copied only after the items are rekeyed. The source slot keeps its old
            ' count until it is overwritten as a later destination or zeroed in the second pass.
            tempAlbumYokoTextBoxArray(Index)(ObjectIndex)(i) = X    'テキストボックス配列
            '吹き出し線のコレクション
            X = tempAlbumLineBalloonArray(Index)(ObjectIndex)(i - NKosu)
            ' Balloon lines use the same key formula and the same rekey-then-copy-count steps as
            ' the text boxes above.
            For j = 1 To X
                CheckObj = tempAlbumcolLineBalloon(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolLineBalloon(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolLineBalloon(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumLineBalloonArray(Index)(ObjectIndex)(i) = X  '2003/04/01
            'テキストボックスのコレクション
            X = tempAlbumTateTextBoxArray(Index)(ObjectIndex)(i - NKosu)
            ' Vertical text boxes have their own collection and count array, separate from the
            ' horizontal ones, so both must be moved.
            For j = 1 To X
                CheckObj = tempAlbumcolTateTextBox(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolTateTextBox(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolTateTextBox(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumTateTextBoxArray(Index)(ObjectIndex)(i) = X    'テキストボックス配列
            '矢印のコレクション
            X = tempAlbumArrowArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolArrow(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolArrow(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolArrow(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumArrowArray(Index)(ObjectIndex)(i) = X   '矢印配列
            '楕円のコレクション
            X = tempAlbumEllipseArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolEllipse(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolEllipse(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolEllipse(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumEllipseArray(Index)(ObjectIndex)(i) = X   '楕円配列
            '四角のコレクション
            X = tempAlbumRectArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolRect(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolRect(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolRect(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumRectArray(Index)(ObjectIndex)(i) = X   '四角配列

            '直線のコレクション
            X = tempAlbumLineArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolLine(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolLine(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolLine(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumLineArray(Index)(ObjectIndex)(i) = X   '直線配列

            '角括弧のコレクション
            X = tempAlbumBracketsArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolBrackets(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolBrackets(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolBrackets(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumBracketsArray(Index)(ObjectIndex)(i) = X   '角括弧配列

            '波括弧のコレクション
            X = tempAlbumCurlyBraceArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolCurlyBrace(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolCurlyBrace(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolCurlyBrace(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumCurlyBraceArray(Index)(ObjectIndex)(i) = X   '波括弧配列
            '左角括弧のコレクション
            X = tempAlbumLeftBracketArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolLeftBracket(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolLeftBracket(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolLeftBracket(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumLeftBracketArray(Index)(ObjectIndex)(i) = X   '左角括弧配列
            'クリッピングコレクション
            X = tempAlbumClipPicArray(Index)(ObjectIndex)(i - NKosu)
            ' Clipping entries share the (slot - 1) * 1000 + j key scheme, so after the move their
            ' keys line up with the other objects of the same destination slot.
            For j = 1 To X
                CheckObj = tempAlbumcolClipPic(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolClipPic(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolClipPic(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumClipPicArray(Index)(ObjectIndex)(i) = X   'クリッピング図形
            'ポリゴンコレクション
            X = tempAlbumPolygonArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolPolygon(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolPolygon(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolPolygon(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumPolygonArray(Index)(ObjectIndex)(i) = X   'ポリゴン配列
            'ポールコレクション
            X = tempAlbumPoleArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolPole(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolPole(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolPole(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumPoleArray(Index)(ObjectIndex)(i) = X   'ポール配列
            'グループコレクション
            X = tempAlbumGroupArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolGroup(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolGroup(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolGroup(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumGroupArray(Index)(ObjectIndex)(i) = X   'グループ配列
            '計測線コレクション
            X = tempAlbumMeasureArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolMeasure(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolMeasure(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolMeasure(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumMeasureArray(Index)(ObjectIndex)(i) = X   '計測線配列
            '引き出し線コレクション
            X = tempAlbumLeadArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolLead(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolLead(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolLead(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            tempAlbumLeadArray(Index)(ObjectIndex)(i) = X   '引き出し線配列
            '補助線コレクション
            X = tempAlbumAddLineArray(Index)(ObjectIndex)(i - NKosu)
            For j = 1 To X
                CheckObj = tempAlbumcolAddLine(Index)(ObjectIndex).Item(CStr((i - NKosu - 1) * 1000 + j))
                If Not CheckObj Is Nothing Then
                    tempAlbumcolAddLine(Index)(ObjectIndex).Remove(CStr((i - NKosu - 1) * 1000 + j))
                    tempAlbumcolAddLine(Index)(ObjectIndex).Add(CStr((i - 1) * 1000 + j), CheckObj)
                    CheckObj = Nothing
                End If
            Next j
            ' Each kind uses only its own collection and count array, so the order in which the
            ' kinds are handled does not change the result.
            tempAlbumAddLineArray(Index)(ObjectIndex)(i) = X   '補助線配列
            'コレクション設定終了
        Next i

        '---------------------------------------------------------------------------------------
        '２－－－－－新規追加するオブジェクトのプロパティを初期化
        For i = (NStart + 1) To (NStart + NKosu)
            ' The second pass touches exactly the NKosu slots NStart+1 to NStart+NKosu. After the
            ' first pass these hold only data and counts that were already copied upward; in the
            ' example above they are slots 3, 4 and 5.
            If ObjectIndex = 0 Then
                ' The thumbnail is reset without a bound check, unlike the size-rate and info
                ' arrays below.
                tempAlbumThumbBitmap(Index)(i).hBitmap = 0         '2003/02/20
                tempAlbumThumbBitmap(Index)(i).strFileName = String.Empty      '2003/02/20
                ' New slots get rate mm_Rate1 and centred horizontal and vertical alignment, again
                ' only inside the size-rate array's bound.
                If i >= 0 And i <= cDrawPicture.GetUbound(tempAlbumPicSizeRates(Index), 0) Then
                    tempAlbumPicSizeRates(Index)(i) = cPicSizeRate.EnumPicSizeRate.mm_Rate1

                    tempAlbumPicAlignH(Index)(i) = mObjectCommon.nAlignH.mm_Center
                    tempAlbumPicAlignV(Index)(i) = mObjectCommon.nAlignV.mm_vCenter

                End If
                ' The name and original file path are emptied only where the slot lies inside the
                ' picture-info array.
                If i >= 0 And i <= cDrawPicture.GetUbound(tempAlbumPicInfo(Index), 0) Then '2003/07/04
                    tempAlbumPicInfo(Index)(i).PicName = String.Empty     '2003/07/04
                    tempAlbumPicInfo(Index)(i).PicOrgFilePath = String.Empty   '2003/12/02
                End If
            End If

            ' Only the counts are zeroed. No collection entries need removing, because the first
            ' pass already rekeyed these slots' items to their destination slots.
            tempAlbumYokoTextBoxArray(Index)(ObjectIndex)(i) = 0        'テキストボックス配列
            tempAlbumTateTextBoxArray(Index)(ObjectIndex)(i) = 0        'テキストボックス配列

            tempAlbumArrowArray(Index)(ObjectIndex)(i) = 0              '矢印配列
            tempAlbumEllipseArray(Index)(ObjectIndex)(i) = 0            '楕円配列
            tempAlbumRectArray(Index)(ObjectIndex)(i) = 0            '四角配列
            tempAlbumLineArray(Index)(ObjectIndex)(i) = 0             '直線配列
            tempAlbumBracketsArray(Index)(ObjectIndex)(i) = 0          '角括弧配列
            tempAlbumCurlyBraceArray(Index)(ObjectIndex)(i) = 0          '波括弧配列
            tempAlbumLeftBracketArray(Index)(ObjectIndex)(i) = 0       '左角括弧配列
            tempAlbumClipPicArray(Index)(ObjectIndex)(i) = 0       'クリッピング図形
            tempAlbumLineBalloonArray(Index)(ObjectIndex)(i) = 0            '吹き出し線配列
            tempAlbumPolygonArray(Index)(ObjectIndex)(i) = 0            'ポリゴン配列
            tempAlbumPoleArray(Index)(ObjectIndex)(i) = 0            'ポール配列
            tempAlbumGroupArray(Index)(ObjectIndex)(i) = 0            'グループ配列
            tempAlbumMeasureArray(Index)(ObjectIndex)(i) = 0            '計測線配列
            tempAlbumLeadArray(Index)(ObjectIndex)(i) = 0            '引き出し線配列
            tempAlbumAddLineArray(Index)(ObjectIndex)(i) = 0            '補助線配列


            'ADD START 2003/06/06
            If ObjectIndex = 1 Then     'マメズがあれば消す
                ' In set 1 a new slot starts with its Mamezu hidden and without a picture, and the
                ' size falls back to MM_Large.
                tempAlbumMamezuShowArray(Index)(i) = False
                tempAlbumMamezuPicArray(Index)(i) = String.Empty
                tempAlbumMamezuSizeArray(Index)(i) = cAlbumMamezuArray.EnumMamezuSize.MM_Large  '2003/06/11
            End If
        Next i
        ' Called once after both passes, so a single dirty notice covers the whole insertion.
        cAlbum1.SetAlbumDirty()

    End Sub

End Module
End Namespace
