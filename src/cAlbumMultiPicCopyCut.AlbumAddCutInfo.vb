' Moves every annotation object drawn on one album picture out of the shared drawing collections
' and into the multi-picture holding arrays at slot k. For each object kind, it reads the
' picture's count from cAlbumObjectArray and sizes the matching MultiAlbum...Object(k) array. It
' then takes each object from the matching cAlbumObjectDraw collection by its string key and
' removes it there. Once all kinds are moved, the picture's counts are set to zero and the album
' is flagged dirty. The counts must still hold their old values while the loops run, so the
' clearing comes last.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut
	
	
	
	''' <summary>
	''' PicNum is the 1-based picture whose objects are taken, and k selects the holding slot in
	''' each MultiAlbum array. The method cuts rather than copies: afterwards each moved object is
	''' referenced by the array and no longer by the collection. Only row 0 of the count arrays and
	''' collection index 0 are touched.
	''' </summary>
	Private Sub SubAlbumAddCutPicInfoObject(ByVal PicNum As Integer, ByVal k As Integer)
		' Holds the count for the current object kind and is reused by every block. A count of
		' zero skips both the ReDim and the loop for that kind.
		Dim objectNum As Integer
		Dim i As Integer
		Dim TempObj As Object
		
		'=====================================
        'ＣＡＤ情報の保存(文字列テキストボックス/吹き出し/矢印/楕円/四角/線/カッコ)
        '=====================================
        objectNum = cAlbumObjectArray.YokoTextBoxArray(0, PicNum)
        ' When the count is zero, no ReDim happens, so slot k keeps whatever array it already held
        ' for this kind. With objectNum 3, the slot becomes a fresh three-element array (indices 0
        ' to 2) that replaces any earlier contents.
        If objectNum > 0 Then ReDim MultiAlbumYokoTextBoxObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            ' Keys follow (PicNum - 1) * 1000 + i + 1 as a string: for picture 3, the first object
            ' gives "2001" and the third gives "2003". Keys of different pictures stay apart only
            ' while a picture holds at most 1000 objects of one kind.
            TempObj = cAlbumObjectDraw.m_colYokoTextBox(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            ' A Nothing item leaves element i of the slot array as Nothing, so array position i
            ' lines up with key number i + 1 even when an entry is absent.
            If TempObj Is Nothing = False Then
                ' The entry is removed from the drawing collection before being stored, so it is
                ' no longer part of the picture's drawn objects once it lives in the holding
                ' array.
                cAlbumObjectDraw.m_colYokoTextBox(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumYokoTextBoxObject(k)(i) = TempObj
                ' Drops the local reference, leaving the slot array as the holder of the object.
                TempObj = Nothing
            End If
        Next

        ' Each following block repeats the same size, fetch, remove and store steps for another
        ' object kind. Each block pairs a count array, a drawing collection and a holding array of
        ' the same kind.
        objectNum = cAlbumObjectArray.LineBalloonArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumLineBalloonObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colLineBalloon(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colLineBalloon(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumLineBalloonObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.TateTextBoxArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumTateTextBoxObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colTateTextBox(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colTateTextBox(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumTateTextBoxObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.ArrowArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumArrowObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colArrow(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colArrow(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumArrowObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.EllipseArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumEllipseObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colEllipse(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colEllipse(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumEllipseObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.RectArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumRectObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colRect(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colRect(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumRectObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.LineArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumLineObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colLine(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colLine(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumLineObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.BracketsArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumBracketsObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colBrackets(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colBrackets(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumBracketsObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.CurlyBraceArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumCurlyBraceObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colCurlyBrace(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colCurlyBrace(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumCurlyBraceObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.LeftBracketArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumLeftBracketObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colLeftBracket(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colLeftBracket(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumLeftBracketObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.ClipPicArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumClipPicObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colClipPic(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colClipPic(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumClipPicObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.PolygonArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumPolygonObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colPolygon(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colPolygon(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumPolygonObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.PoleArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumPoleObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colPole(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colPole(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumPoleObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        objectNum = cAlbumObjectArray.GroupArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumGroupObject(k)(objectNum - 1)
        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colGroup(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colGroup(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumGroupObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next
        ' Measure objects use the same key scheme and row 0 of their count array, like every other
        ' kind above.
        objectNum = cAlbumObjectArray.MeasureArray(0, PicNum)                'オブジェクト数は Redim/Preserve できないので2次元配列目を変更
        If objectNum > 0 Then ReDim MultiAlbumMeasureObject(k)(objectNum - 1)

        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colMeasure(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colMeasure(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumMeasureObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next
        objectNum = cAlbumObjectArray.LeadArray(0, PicNum)                'オブジェクト数は Redim/Preserve できないので2次元配列目を変更
        If objectNum > 0 Then ReDim MultiAlbumLeadObject(k)(objectNum - 1)

        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colLead(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colLead(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumLeadObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        ' Added lines are the last kind moved; after this loop no further collection lookups need
        ' the counts, so they can be reset.
        objectNum = cAlbumObjectArray.AddLineArray(0, PicNum)
        If objectNum > 0 Then ReDim MultiAlbumAddLineObject(k)(objectNum - 1)

        For i = 0 To objectNum - 1
            TempObj = cAlbumObjectDraw.m_colAddLine(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If TempObj Is Nothing = False Then
                cAlbumObjectDraw.m_colAddLine(0).Remove(CStr((PicNum - 1) * 1000 + i + 1))
                MultiAlbumAddLineObject(k)(i) = TempObj
                TempObj = Nothing
            End If
        Next

        'ＣＡＤ情報のカウント値をクリア
        cAlbumObjectArray.YokoTextBoxArray(0, PicNum) = 0
        ' Counts are reset only after every loop above has read them. Zeroing a count earlier
        ' would make its loop run zero times and leave those objects in the drawing collections.
        cAlbumObjectArray.TateTextBoxArray(0, PicNum) = 0
        cAlbumObjectArray.ArrowArray(0, PicNum) = 0
        cAlbumObjectArray.EllipseArray(0, PicNum) = 0
        cAlbumObjectArray.RectArray(0, PicNum) = 0
        cAlbumObjectArray.LineArray(0, PicNum) = 0
        cAlbumObjectArray.BracketsArray(0, PicNum) = 0
        cAlbumObjectArray.CurlyBraceArray(0, PicNum) = 0
        cAlbumObjectArray.LeftBracketArray(0, PicNum) = 0
        cAlbumObjectArray.ClipPicArray(0, PicNum) = 0
        cAlbumObjectArray.LineBalloonArray(0, PicNum) = 0
        cAlbumObjectArray.PolygonArray(0, PicNum) = 0
        cAlbumObjectArray.PoleArray(0, PicNum) = 0
        cAlbumObjectArray.GroupArray(0, PicNum) = 0
        cAlbumObjectArray.MeasureArray(0, PicNum) = 0
        cAlbumObjectArray.LeadArray(0, PicNum) = 0
        cAlbumObjectArray.AddLineArray(0, PicNum) = 0
        ' Flags the album as changed once the picture's annotation objects have been moved out and
        ' its counts reset.
        cAlbum1.SetAlbumDirty()

    End Sub
	
End Module
End Namespace
