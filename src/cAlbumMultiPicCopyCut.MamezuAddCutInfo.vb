' Moves one picture's annotation objects out of the album's keyed collections and into per-slot
' holding arrays. For each of sixteen object kinds, the code reads the picture's count from
' cAlbumObjectArray and allocates an Object array of that size under slot k. It then takes each
' keyed object out of the matching m_col collection into that array. Afterwards the picture's
' counts are set to zero and the album is marked dirty, so the picture reports no objects while
' slot k holds them.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut

    ''' <summary>
    ''' PicNum picks the source picture; it is both the column of every count array and the base of
    ''' the collection keys. k picks the holding slot in each MultiMamezu array and must lie within
    ''' their bounds. Every kind repeats the same read-count, allocate, move steps, so a change to
    ''' the key scheme must be made in all sixteen blocks.
    ''' </summary>
    Private Sub SubMamezuAddCutPicInfoObject(ByVal PicNum As Integer, ByVal k As Integer)

        ' Zero-based position in the holding array; the collection key uses i + 1.
        Dim i As Integer
        ' Count for the current kind, overwritten at the start of each block.
        Dim No As Integer
        Dim tmp As Object
        Dim tmpObject() As Object

        '文字オブジェクト（横書きテキスト）
        No = cAlbumObjectArray.YokoTextBoxArray(1, PicNum)
        ' With a count of zero no array is made, so slot k for this kind keeps whatever it held
        ' before, and the loop below runs no passes.
        If No > 0 Then
            ' ReDim without Preserve creates a new array with indices 0 to No - 1, so the array
            ' given to slot k is never the same instance as another kind's.
            ReDim tmpObject(No - 1)
            MultiMamezuYokoTextBoxObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            ' Keys are the text of (PicNum - 1) * 1000 + i + 1. For example, picture 3 with i = 0
            ' gives "2001", and i = 4 gives "2005". Pictures keep separate key ranges only while a
            ' kind has fewer than 1000 objects per picture.
            tmp = m_colYokoTextBox(1)(CStr((PicNum - 1) * 1000 + i + 1))
            ' When the lookup yields Nothing for a key, that element of the new array is left as
            ' Nothing.
            If IsNothing(tmp) = False Then
                ' Removing the key before storing the object makes this a move rather than a copy.
                ' The picture's collection no longer holds the object, which matches the zero
                ' count set at the end.
                m_colYokoTextBox(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuYokoTextBoxObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '文字オブジェクト（吹き出し）
        No = cAlbumObjectArray.LineBalloonArray(1, PicNum)
        ' Balloons use the same key formula in their own collection. The same key, such as "2001",
        ' can exist in several kinds' collections at once, because each kind has its own
        ' collection.
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuLineBalloonObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colLineBalloon(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colLineBalloon(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuLineBalloonObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '文字オブジェクト（縦書きテキスト）
        No = cAlbumObjectArray.TateTextBoxArray(1, PicNum)
        ' Vertical text follows the same steps; its count array and collection are paired by kind
        ' just as the horizontal ones are.
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuTateTextBoxObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colTateTextBox(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colTateTextBox(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuTateTextBoxObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '矢印オブジェクト
        No = cAlbumObjectArray.ArrowArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuArrowObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colArrow(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colArrow(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuArrowObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '楕円オブジェクト
        No = cAlbumObjectArray.EllipseArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuEllipseObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colEllipse(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colEllipse(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuEllipseObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '四角形オブジェクト
        No = cAlbumObjectArray.RectArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuRectObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colRect(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colRect(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuRectObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '線オブジェクト
        No = cAlbumObjectArray.LineArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuLineObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colLine(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colLine(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuLineObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '括弧オブジェクト
        No = cAlbumObjectArray.BracketsArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuBracketsObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colBrackets(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colBrackets(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuBracketsObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '中括弧オブジェクト
        No = cAlbumObjectArray.CurlyBraceArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuCurlyBraceObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colCurlyBrace(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colCurlyBrace(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuCurlyBraceObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '開き括弧オブジェクト
        No = cAlbumObjectArray.LeftBracketArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuLeftBracketObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colLeftBracket(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colLeftBracket(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuLeftBracketObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '多角形オブジェクト
        No = cAlbumObjectArray.PolygonArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuPolygonObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colPolygon(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colPolygon(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuPolygonObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '累乗オブジェクト
        No = cAlbumObjectArray.PoleArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuPoleObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colPole(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colPole(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuPoleObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        'グループオブジェクト
        No = cAlbumObjectArray.GroupArray(1, PicNum)
        ' Group entries are moved like any other kind. This code does not look inside them; it
        ' takes only the entry stored under each key out of m_colGroup.
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuGroupObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colGroup(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colGroup(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuGroupObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        'オブジェクト計測オブジェクト
        No = cAlbumObjectArray.MeasureArray(1, PicNum)
        ' Measurement objects are moved the same way, into their own slot array for k.
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuMeasureObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colMeasure(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colMeasure(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuMeasureObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        'リードオブジェクト
        No = cAlbumObjectArray.LeadArray(1, PicNum)
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuLeadObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colLead(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colLead(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuLeadObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next
        '画像オブジェクト
        No = cAlbumObjectArray.ClipPicArray(1, PicNum)
        ' Picture objects are the last kind moved; their count is reset below along with the
        ' others.
        If No > 0 Then
            ReDim tmpObject(No - 1)
            MultiMamezuClipPicObject(k) = tmpObject
        End If
        For i = 0 To No - 1
            tmp = m_colClipPic(1)(CStr((PicNum - 1) * 1000 + i + 1))
            If IsNothing(tmp) = False Then
                m_colClipPic(1).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiMamezuClipPicObject(k)(i) = tmp
                tmp = Nothing
            End If
        Next

        '各オブジェクト配列を初期化
        cAlbumObjectArray.YokoTextBoxArray(1, PicNum) = 0
        ' Counts are zeroed only after all sixteen loops have read them, because each loop's upper
        ' bound comes from its count. Zeroing them earlier would leave every loop with nothing to
        ' move.
        cAlbumObjectArray.TateTextBoxArray(1, PicNum) = 0
        cAlbumObjectArray.ArrowArray(1, PicNum) = 0
        cAlbumObjectArray.EllipseArray(1, PicNum) = 0
        cAlbumObjectArray.RectArray(1, PicNum) = 0
        cAlbumObjectArray.LineArray(1, PicNum) = 0
        cAlbumObjectArray.BracketsArray(1, PicNum) = 0
        cAlbumObjectArray.CurlyBraceArray(1, PicNum) = 0
        cAlbumObjectArray.LeftBracketArray(1, PicNum) = 0
        cAlbumObjectArray.ClipPicArray(1, PicNum) = 0
        cAlbumObjectArray.LineBalloonArray(1, PicNum) = 0
        cAlbumObjectArray.PolygonArray(1, PicNum) = 0
        cAlbumObjectArray.PoleArray(1, PicNum) = 0
        cAlbumObjectArray.GroupArray(1, PicNum) = 0
        cAlbumObjectArray.MeasureArray(1, PicNum) = 0
        cAlbumObjectArray.LeadArray(1, PicNum) = 0

        '画像オブジェクト
        cAlbumObjectArray.ClipPicArray(1, PicNum) = 0

        ' The album is marked dirty only after the collections and counts for PicNum have both
        ' been emptied, so they agree when the change is recorded.
        Call cAlbum1.SetAlbumDirty()

    End Sub


End Module
End Namespace
