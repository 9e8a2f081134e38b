' Takes the picture slot numbered PicStartNum + k off the live album page and stores its contents
' in holding slot k. For each of seventeen kinds of drawn object, it reads the slot's object count
' from cAlbumObjectArray. It then takes the matching entries out of the cAlbumObjectDraw
' collections by a numeric string key and keeps them in the Pic...Object(k) arrays. Next it copies
' the slot's picture, title, comment, Mamezu, size-rate, alignment, picture-info and thumbnail
' values into the em...(k) arrays, detaches the thumbnail handle and file name from the live slot,
' and zeroes every object count for that slot. The counts are read before they are zeroed, so the
' order of these steps matters; the method ends by calling SetAlbumDirty on cAlbum1.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET

    Partial Module cAlbumPageEdit

        '閲覧表プロパティ一時保管用

#Region "画像オブジェクトプロパティ一時保存関数（閲覧表編集用）"
        ''' <summary>
        ''' The live slot is PicStartNum + k, but the holding arrays are indexed by k alone, so k
        ''' must fit the holding arrays and PicStartNum + k must fit every per-slot array read here.
        ''' Nothing is returned: the result is the filled holding slot k and a live slot with zero
        ''' counts and no thumbnail.
        ''' </summary>
        Private Sub SubAlbumCutPicInfo(ByVal PicStartNum As Integer, ByVal k As Integer)

            ' n is the index into the holding array and also supplies the n + 1 in each collection
            ' key, so element n always matches key suffix n + 1.
            Dim n As Integer
            Dim myPicObj As Object
            ' myCount is reused for every kind after the first, which uses its own
            ' myYokoTextCount; each count is read fresh just before its loop.
            Dim myCount As Integer

            '枠付文字カウント
            Dim myYokoTextCount As Integer = cAlbumObjectArray.YokoTextBoxArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myYokoTextCount > 0 Then
                ' The new array has exactly one element per counted object and replaces what
                ' holding slot k held for this kind. With a count of 0, no array is made, the
                ' holding slot is left as it is, and the loop below runs zero times.
                Dim myObject(myYokoTextCount - 1) As Object
                PicYokoTextBoxObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（横枠付文字）
            For n = 0 To myYokoTextCount - 1
                ' Keys are (slot - 1) * 1000 + n + 1 as a string. For PicStartNum 4 and k 2 the
                ' slot is 6, so objects are looked up under "5001", "5002" and so on. A slot's
                ' keys stay inside its own block of a thousand only while its count is at most
                ' 1000.
                myPicObj = cAlbumObjectDraw.m_colYokoTextBox(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                ' When nothing is found under a key, that element stays Nothing and nothing is
                ' removed, so a holding array can carry Nothing entries.
                If myPicObj IsNot Nothing Then
                    ' After removal the live collection no longer holds the object under this key;
                    ' the holding array keeps the reference instead.
                    cAlbumObjectDraw.m_colYokoTextBox(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    ' The object is stored as the same reference, not disposed or rebuilt, so
                    ' whatever it holds moves with it.
                    PicYokoTextBoxObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n


            '引き出し文字枠カウント
            myCount = cAlbumObjectArray.LineBalloonArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                ' LineBalloon objects follow the same pattern: the count comes from
                ' LineBalloonArray, the exact-size array goes into PicLineBalloonObject(k), and
                ' keys use the same formula in m_colLineBalloon(0).
                Dim myObject(myCount - 1) As Object
                PicLineBalloonObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（引き出し枠付文字）
            For n = 0 To myCount - 1
                ' Every kind uses the same key base, so slot 6 also looks up "5001" here. Keys
                ' only need to be unique within each kind's own collection.
                myPicObj = cAlbumObjectDraw.m_colLineBalloon(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colLineBalloon(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicLineBalloonObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '縦枠付文字カウント
            myCount = cAlbumObjectArray.TateTextBoxArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                ' The TateTextBox count is read only now, so it reflects the live array before the
                ' zeroing step at the end.
                Dim myObject(myCount - 1) As Object
                PicTateTextBoxObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（縦枠付文字）
            For n = 0 To myCount - 1
                ' The lookup and the removal use the identical key expression. Changing one
                ' without the other would remove a different object than the one stored.
                myPicObj = cAlbumObjectDraw.m_colTateTextBox(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colTateTextBox(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicTateTextBoxObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '矢印カウント
            myCount = cAlbumObjectArray.ArrowArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                ' Arrow objects are moved the same way; the order of kinds here does not have to
                ' match the order of the zeroing step below, because each kind is handled on its
                ' own.
                Dim myObject(myCount - 1) As Object
                PicArrowObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（矢印）
            For n = 0 To myCount - 1
                ' Both the lookup and the removal go through collection index 0, the same first
                ' index used when ArrowArray is read and later zeroed.
                myPicObj = cAlbumObjectDraw.m_colArrow(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colArrow(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicArrowObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '楕円オブジェクトカウント
            myCount = cAlbumObjectArray.EllipseArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                ' A slot with, for example, 3 ellipses gets a three-element array with indexes 0
                ' to 2, filled from keys ending in 1, 2 and 3.
                Dim myObject(myCount - 1) As Object
                PicEllipseObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（楕円）
            For n = 0 To myCount - 1
                myPicObj = cAlbumObjectDraw.m_colEllipse(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colEllipse(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicEllipseObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '四角オブジェクトカウント
            myCount = cAlbumObjectArray.RectArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicRectObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（四角）
            For n = 0 To myCount - 1
                ' Rect objects use m_colRect(0) and PicRectObject(k). The count and key rule are
                ' the same as for every other kind.
                myPicObj = cAlbumObjectDraw.m_colRect(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colRect(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicRectObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '直線オブジェクトカウント
            myCount = cAlbumObjectArray.LineArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicLineObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（直線）
            For n = 0 To myCount - 1
                ' Line objects missing from m_colLine(0) leave gaps at their index, and later
                ' elements keep their own positions rather than moving up.
                myPicObj = cAlbumObjectDraw.m_colLine(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colLine(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicLineObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            'カッコオブジェクトカウント
            myCount = cAlbumObjectArray.BracketsArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicBracketsObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（カッコ）
            For n = 0 To myCount - 1
                myPicObj = cAlbumObjectDraw.m_colBrackets(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colBrackets(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicBracketsObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '中カッコオブジェクトカウント
            myCount = cAlbumObjectArray.CurlyBraceArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicCurlyBraceObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（中カッコ）
            For n = 0 To myCount - 1
                myPicObj = cAlbumObjectDraw.m_colCurlyBrace(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colCurlyBrace(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicCurlyBraceObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '左カッコオブジェクトカウント
            myCount = cAlbumObjectArray.LeftBracketArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicLeftBracketObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（左カッコ）
            For n = 0 To myCount - 1
                myPicObj = cAlbumObjectDraw.m_colLeftBracket(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colLeftBracket(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicLeftBracketObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            'クリップ画像オブジェクトカウント
            myCount = cAlbumObjectArray.ClipPicArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicClipPicObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（クリップ画像）
            For n = 0 To myCount - 1
                ' Clip pictures are moved as references like the other kinds; any image they refer
                ' to is not released here.
                myPicObj = cAlbumObjectDraw.m_colClipPic(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colClipPic(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicClipPicObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '多角形オブジェクトカウント
            myCount = cAlbumObjectArray.PolygonArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicPolygonObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（多角形）
            For n = 0 To myCount - 1
                ' Polygon objects follow the same count, allocate, look up, remove and store
                ' sequence.
                myPicObj = cAlbumObjectDraw.m_colPolygon(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colPolygon(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicPolygonObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '電柱オブジェクトカウント
            myCount = cAlbumObjectArray.PoleArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicPoleObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（電柱）
            For n = 0 To myCount - 1
                ' Pole objects use the same key block as every other kind for this slot, (slot -
                ' 1) * 1000 + 1 upward.
                myPicObj = cAlbumObjectDraw.m_colPole(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colPole(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicPoleObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            'グループオブジェクトカウント
            myCount = cAlbumObjectArray.GroupArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicGroupObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（グループ）
            For n = 0 To myCount - 1
                ' Group objects are moved as single entries of m_colGroup(0), one per counted
                ' group.
                myPicObj = cAlbumObjectDraw.m_colGroup(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colGroup(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicGroupObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '長さオブジェクトカウント
            myCount = cAlbumObjectArray.MeasureArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicMeasureObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（長さ）
            For n = 0 To myCount - 1
                ' Measure objects are taken from m_colMeasure(0) and stored in PicMeasureObject(k)
                ' with the same index alignment.
                myPicObj = cAlbumObjectDraw.m_colMeasure(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colMeasure(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicMeasureObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '引き出し線オブジェクトカウント
            myCount = cAlbumObjectArray.LeadArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicLeadObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（引き出し線）
            For n = 0 To myCount - 1
                ' Lead objects go into PicLeadObject(k); with a zero count, that holding slot is
                ' not touched.
                myPicObj = cAlbumObjectDraw.m_colLead(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colLead(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicLeadObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '注釈線オブジェクトカウント
            myCount = cAlbumObjectArray.AddLineArray(0, PicStartNum + k)

            'カウントが０より大きくなら、配列へ新規セットする
            If myCount > 0 Then
                Dim myObject(myCount - 1) As Object
                PicAddLineObject(k) = myObject
            End If

            'オブジェクト情報をコレクションから削除し保存領域へ退避（注釈線）
            For n = 0 To myCount - 1
                ' AddLine is the last of the seventeen kinds. After this loop, every counted
                ' object found for the slot has left the live collections.
                myPicObj = cAlbumObjectDraw.m_colAddLine(0)(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                If myPicObj IsNot Nothing Then
                    cAlbumObjectDraw.m_colAddLine(0).Remove(CStr((PicStartNum + k - 1) * 1000 + n + 1))
                    PicAddLineObject(k)(n) = myPicObj
                    myPicObj = Nothing
                End If
            Next n

            '画像インデックス退避
            emPicArray(k) = cPublicVar.PicArray(PicStartNum + k)
            ' These picture, title, comment, RTF, Mamezu, size-rate and alignment values are
            ' stored at index k and left unchanged in the live arrays; only the thumbnail fields
            ' and object counts of the live slot are cleared.
            emTitleArray(k) = cPublicVar.TitleArray(PicStartNum + k)
            emCommentArray(k) = cPublicVar.CommentArray(PicStartNum + k)
            emRTFTitleArray(k) = cPublicVar.RTFTitleArray(PicStartNum + k)
            emRTFCommentArray(k) = cPublicVar.RTFCommentArray(PicStartNum + k)
            emMamezuPicArray(k) = cAlbumMamezuArray.MamezuPicArray(PicStartNum + k)
            emMamezuShowArray(k) = cAlbumMamezuArray.MamezuShowArray(PicStartNum + k)
            emMamezuSizeArray(k) = cAlbumMamezuArray.MamezuSizeArray(PicStartNum + k)
            emPicSizeRates(k) = cPicSizeRate.m_PicSizeRates(PicStartNum + k)
            emPicAlignH(k) = cPicSizeRate.m_PicAlignH(PicStartNum + k)
            emPicAlignV(k) = cPicSizeRate.m_PicAlignV(PicStartNum + k)

            ' The picture info is stored at emAlbumPicInfo(k) and is not cleared in the live slot.
            emAlbumPicInfo(k) = cPublicVar.m_AlbumPicInfo(PicStartNum + k)
            emAlbumThumbBitmap(k) = cPublicVar.m_AlbumThumbBitmap(PicStartNum + k)
            ' These two writes come after the thumbnail is stored in emAlbumThumbBitmap(k). They
            ' leave the live slot with handle 0 and an empty file name, so it no longer names that
            ' bitmap or file.
            cPublicVar.m_AlbumThumbBitmap(PicStartNum + k).hBitmap = 0
            cPublicVar.m_AlbumThumbBitmap(PicStartNum + k).strFileName = String.Empty

            '枠付文字をクリア
            cAlbumObjectArray.YokoTextBoxArray(0, PicStartNum + k) = 0

            ' The counts are zeroed only after all seventeen loops have used them. Zeroing earlier
            ' would make each loop run zero times and leave the objects in the live collections.
            cAlbumObjectArray.TateTextBoxArray(0, PicStartNum + k) = 0
            '矢印第１配列インデックスをクリア
            cAlbumObjectArray.ArrowArray(0, (PicStartNum + k)) = 0
            '楕円第１配列インデックスをクリア
            cAlbumObjectArray.EllipseArray(0, PicStartNum + k) = 0
            '四角第１配列インデックスをクリア
            cAlbumObjectArray.RectArray(0, (PicStartNum + k)) = 0
            '直線第１配列インデックスをクリア
            cAlbumObjectArray.LineArray(0, (PicStartNum + k)) = 0
            'カッコ第１配列インデックスをクリア
            cAlbumObjectArray.BracketsArray(0, (PicStartNum + k)) = 0
            '中カッコ第１配列インデックスをクリア
            cAlbumObjectArray.CurlyBraceArray(0, (PicStartNum + k)) = 0
            '左カッコ第１配列インデックスをクリア
            cAlbumObjectArray.LeftBracketArray(0, (PicStartNum + k)) = 0
            'クリップピクチャー第１配列インデックスをクリア
            cAlbumObjectArray.ClipPicArray(0, (PicStartNum + k)) = 0
            '引出枠付文字第１配列インデックスをクリア
            cAlbumObjectArray.LineBalloonArray(0, (PicStartNum + k)) = 0
            '多角形第１配列インデックスをクリア
            cAlbumObjectArray.PolygonArray(0, (PicStartNum + k)) = 0
            '電柱第１配列インデックスをクリア
            cAlbumObjectArray.PoleArray(0, (PicStartNum + k)) = 0
            'グループ第１配列インデックスをクリア
            cAlbumObjectArray.GroupArray(0, (PicStartNum + k)) = 0
            '長さ第１配列インデックスをクリア
            cAlbumObjectArray.MeasureArray(0, (PicStartNum + k)) = 0
            '引き出し線第１配列インデックスをクリア
            cAlbumObjectArray.LeadArray(0, (PicStartNum + k)) = 0
            '注釈線第１配列インデックスをクリア
            cAlbumObjectArray.AddLineArray(0, (PicStartNum + k)) = 0

            ' Called once after all changes, even when no objects were found for the slot.
            cAlbum1.SetAlbumDirty()

        End Sub
#End Region

    End Module

End Namespace
