' Moves every annotation object attached to one photo out of the shared drawing collections and
' into per-photo "SubPic" jagged arrays, and sizes all the per-photo and per-page work arrays used
' when an album is built. SubMamezuCutPicInfo repeats one pattern for each annotation kind. It
' reads the kind's count from row 1 of a cAlbumObjectArray count table, pulls each keyed object
' out of collection 1 of the matching cAlbumObjectDraw collection, and stores it in slot k. It
' then zeroes the counts and flags the album dirty. SetJaggedArrays must run first, because it
' gives each SubPic array its outer length and SubMamezuCutPicInfo writes into index k of those
' arrays.
Option Strict Off
Option Explicit On

Imports Microsoft.WindowsAPICodePack.Dialogs
Imports XlsxReport

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit

    'アルバム作成範囲_木目フレーム用

    'ページ設定情報

    '各設定配列

    'ページ情報１・2・３級用

    ''' <summary>
    ''' クリッピングされているオブジェクトのコレクションをサブコレクションに移動
    ''' （ステップアルバム用）
    ''' </summary>
    ''' <param name="PicStartNum">移行する開始通し番号</param>
    ''' <param name="k">配列の番号</param>
    Private Sub SubMamezuCutPicInfo(ByVal PicStartNum As Integer, ByVal k As Integer)

        Dim j As Integer
        ' A single Object variable is reused for every annotation kind, since each collection
        ' yields a different shape type.
        Dim tmpObj As Object
        Dim n, tmpPicStartNum As Integer

        ' The photo's running number is the start number offset by the array slot. For example,
        ' PicStartNum 5 and k 2 give 7, and the object keys become 6001, 6002 and so on.
        tmpPicStartNum = PicStartNum + k

        '横書きテキストボックス
        n = cAlbumObjectArray.YokoTextBoxArray(1, tmpPicStartNum)
        ' The inner array is only created when there is something to move. With a count of 0, slot
        ' k keeps its previous value, which is Nothing right after SetJaggedArrays, so readers of
        ' the SubPic arrays must allow a Nothing inner array.
        If n > 0 Then
            ReDim SubPicYokoTextBoxObject(k)(n - 1)
        End If

        ' Keys are (photo number - 1) * 1000 + j + 1, built as strings. For photo 3, j = 0 gives
        ' "2001" and j = 4 gives "2005". A count of 0 makes the range 0 To -1, so the loop body
        ' never runs.
        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colYokoTextBox(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            ' An entry that comes back Nothing is skipped. Its slot in the inner array stays
            ' Nothing, but the count is still zeroed below.
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                ' Removing the object from the shared collection as it is stored means the drawing
                ' code no longer sees it under the photo's key. Each object therefore ends up in
                ' exactly one place.
                cAlbumObjectDraw.m_colYokoTextBox(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicYokoTextBoxObject(k)(j) = tmpObj
                ' The temporary variable is cleared so the next iteration cannot carry over the
                ' previous object.
                tmpObj = Nothing
            End If
        Next j

        'バルーン切り抜き
        n = cAlbumObjectArray.LineBalloonArray(1, tmpPicStartNum)
        ' Line balloons follow the same read-count, size, move and remove pattern. The same
        ' 1000-per-photo key block is used within each kind's own collection.
        If n > 0 Then
            ReDim SubPicLineBalloonObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colLineBalloon(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colLineBalloon(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicLineBalloonObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '縦書きテキストボックス
        n = cAlbumObjectArray.TateTextBoxArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicTateTextBoxObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colTateTextBox(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colTateTextBox(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicTateTextBoxObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '矢印
        n = cAlbumObjectArray.ArrowArray(1, tmpPicStartNum)
        ' Arrows, ellipses, rectangles and lines below use the identical key formula. The key only
        ' needs to be unique inside each kind's collection, not across kinds.
        If n > 0 Then
            ReDim SubPicArrowObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colArrow(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colArrow(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicArrowObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '楕円
        n = cAlbumObjectArray.EllipseArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicEllipseObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colEllipse(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colEllipse(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicEllipseObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '四角
        n = cAlbumObjectArray.RectArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicRectObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colRect(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colRect(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicRectObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '直線
        n = cAlbumObjectArray.LineArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicLineObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colLine(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colLine(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicLineObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '引き出し線①
        n = cAlbumObjectArray.BracketsArray(1, tmpPicStartNum)
        ' The three leader-line kinds (brackets, curly braces and left brackets) each have their
        ' own count table, collection and SubPic array, and are moved independently.
        If n > 0 Then
            ReDim SubPicBracketsObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colBrackets(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colBrackets(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicBracketsObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '引き出し線②
        n = cAlbumObjectArray.CurlyBraceArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicCurlyBraceObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colCurlyBrace(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colCurlyBrace(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicCurlyBraceObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '引き出し線③
        n = cAlbumObjectArray.LeftBracketArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicLeftBracketObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避(同時に削除)
            tmpObj = cAlbumObjectDraw.m_colLeftBracket(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colLeftBracket(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicLeftBracketObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        'ポリゴン
        n = cAlbumObjectArray.PolygonArray(1, tmpPicStartNum)
        ' Polygons, poles, groups, measure lines and leads are moved the same way, with slot k of
        ' each SubPic array receiving that photo's objects in key order.
        If n > 0 Then
            ReDim SubPicPolygonObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避
            tmpObj = cAlbumObjectDraw.m_colPolygon(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colPolygon(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicPolygonObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        'ポール
        n = cAlbumObjectArray.PoleArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicPoleObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避
            tmpObj = cAlbumObjectDraw.m_colPole(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colPole(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicPoleObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '図形グループ
        n = cAlbumObjectArray.GroupArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicGroupObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避
            tmpObj = cAlbumObjectDraw.m_colGroup(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colGroup(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicGroupObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '計測線
        n = cAlbumObjectArray.MeasureArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicMeasureObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避
            tmpObj = cAlbumObjectDraw.m_colMeasure(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colMeasure(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicMeasureObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        '写真ガイド
        n = cAlbumObjectArray.LeadArray(1, tmpPicStartNum)
        If n > 0 Then
            ReDim SubPicLeadObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避
            tmpObj = cAlbumObjectDraw.m_colLead(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colLead(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicLeadObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        'クリッピングされた画像（トリミング）用オブジェクト
        n = cAlbumObjectArray.ClipPicArray(1, tmpPicStartNum)
        ' The trimmed-picture objects are handled last. Their inner array index j matches the key
        ' suffix minus one, so position is preserved even when some entries were skipped.
        If n > 0 Then
            ReDim SubPicClipPicObject(k)(n - 1)
        End If

        For j = 0 To n - 1

            '配列に退避
            tmpObj = cAlbumObjectDraw.m_colClipPic(1).Item(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
            If tmpObj Is Nothing = True Then
                Continue For
            Else
                cAlbumObjectDraw.m_colClipPic(1).Remove(CStr((tmpPicStartNum - 1) * 1000 + j + 1))
                SubPicClipPicObject(k)(j) = tmpObj
                tmpObj = Nothing
            End If
        Next j

        ' The counts are reset only after every loop has read them. Moving these assignments above
        ' the loops would make every n zero and move nothing.
        cAlbumObjectArray.YokoTextBoxArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.TateTextBoxArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.ArrowArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.EllipseArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.RectArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.LineArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.BracketsArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.CurlyBraceArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.LeftBracketArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.ClipPicArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.LineBalloonArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.PolygonArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.PoleArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.GroupArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.MeasureArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.LeadArray(1, tmpPicStartNum) = 0
        cAlbumObjectArray.ClipPicArray(1, tmpPicStartNum) = 0

        ' Called on every invocation, even when all counts were zero and nothing was moved.
        cAlbum1.SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' アルバム作成範囲の選択件数（作成）
    ''' </summary>
    Private Sub SetJaggedArrays(ByVal tmpPageNum As Integer, ByVal NKosu As Integer)
        'アルバム作成情報用

        ReDim PicYokoTextBoxObject(NKosu - 1)
        ' Each per-photo outer array gets NKosu slots (indices 0 to NKosu - 1). Their inner arrays
        ' start as Nothing until filled elsewhere. With NKosu 0, ReDim x(-1) produces an empty
        ' array.
        ReDim PicTateTextBoxObject(NKosu - 1)
        ReDim PicArrowObject(NKosu - 1)
        ReDim PicEllipseObject(NKosu - 1)
        ReDim PicRectObject(NKosu - 1)
        ReDim PicLineObject(NKosu - 1)
        ReDim PicLineBalloonObject(NKosu - 1)
        ReDim PicBracketsObject(NKosu - 1)
        ReDim PicCurlyBraceObject(NKosu - 1)
        ReDim PicLeftBracketObject(NKosu - 1)
        ReDim PicClipPicObject(NKosu - 1)
        ReDim PicPolygonObject(NKosu - 1)
        ReDim PicPoleObject(NKosu - 1)
        ReDim PicGroupObject(NKosu - 1)
        ReDim PicMeasureObject(NKosu - 1)
        ReDim PicLeadObject(NKosu - 1)
        ' PicAddLineObject is sized here alongside the other Pic arrays, but the SubPic group
        ' below has no AddLine counterpart.
        ReDim PicAddLineObject(NKosu - 1)

        ' These are the destination arrays for SubMamezuCutPicInfo. Its k argument must lie in 0
        ' to NKosu - 1, or the write to slot k fails. Calling SetJaggedArrays again discards
        ' anything already moved into them.
        ReDim SubPicYokoTextBoxObject(NKosu - 1)
        ReDim SubPicTateTextBoxObject(NKosu - 1)
        ReDim SubPicArrowObject(NKosu - 1)
        ReDim SubPicEllipseObject(NKosu - 1)
        ReDim SubPicRectObject(NKosu - 1)
        ReDim SubPicLineObject(NKosu - 1)
        ReDim SubPicLineBalloonObject(NKosu - 1)
        ReDim SubPicBracketsObject(NKosu - 1)
        ReDim SubPicCurlyBraceObject(NKosu - 1)
        ReDim SubPicLeftBracketObject(NKosu - 1)
        ReDim SubPicPolygonObject(NKosu - 1)
        ReDim SubPicPoleObject(NKosu - 1)
        ReDim SubPicGroupObject(NKosu - 1)
        ReDim SubPicMeasureObject(NKosu - 1)
        ReDim SubPicLeadObject(NKosu - 1)
        ReDim SubPicClipPicObject(NKosu - 1)

        'アルバム作成対象写真ファイル名&タイトル&コメント
        ReDim emPicArray(NKosu - 1)
        ' The title and comment arrays, in plain and RTF form, share the photo file-name array's
        ' length so that one index addresses the same photo in each.
        ReDim emTitleArray(NKosu - 1)
        ReDim emCommentArray(NKosu - 1)
        ReDim emRTFTitleArray(NKosu - 1)
        ReDim emRTFCommentArray(NKosu - 1)

        'アルバム作成情報用(木目フレーム)
        ReDim emMamezuPicArray(NKosu - 1)
        ' The frame-related arrays are sized per photo, like the rest, so index i here lines up
        ' with index i of emPicArray.
        ReDim emMamezuShowArray(NKosu - 1)
        ReDim emMamezuSizeArray(NKosu - 1)

        'アルバム作成情報用(写真幅/高さ)
        ReDim emPicSizeRates(NKosu - 1)

        'アルバム作成情報用(写真位置垂直・水平)
        ReDim emPicAlignH(NKosu - 1)
        ' The horizontal and vertical alignment arrays are sized together, one entry per photo.
        ReDim emPicAlignV(NKosu - 1)

        'アルバム作成情報用(写真サイズ、解像度)2.3級用
        ReDim emAlbumPicInfo(NKosu - 1)

        ' Before the thumbnail array is recreated, each existing entry up to the bound reported by
        ' cDrawPicture.GetUbound has its bitmap handle and file name cleared.
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(emAlbumThumbBitmap, 0)
            'ビットマップを表示している場合は解放する
            If emAlbumThumbBitmap(i).hBitmap <> Nothing Then
                ' Only entries that still hold a handle are reset. Each of those gets both its
                ' handle and its file name blanked together.
                emAlbumThumbBitmap(i).hBitmap = Nothing
                emAlbumThumbBitmap(i).strFileName = String.Empty
            End If
        Next i

        ' Redimを行って配列を選択件数分だけ作る
        ReDim emAlbumThumbBitmap(NKosu - 1)

        'アルバム情報(ページ情報)
        ReDim emHeaderArray(tmpPageNum - 1)
        ' Header, footer and page-info arrays are sized by page count rather than photo count. For
        ' example, 12 photos over 3 pages give 12-slot photo arrays but 3-slot page arrays.
        ReDim emFooterArray(tmpPageNum - 1)
        ReDim emRTFHeaderArray(tmpPageNum - 1)
        ReDim emRTFFooterArray(tmpPageNum - 1)

        ' emPageInfo follows the same page-count sizing, so a page index valid for the header
        ' arrays is valid here too.
        ReDim emPageInfo(tmpPageNum - 1)

    End Sub

End Module
End Namespace
