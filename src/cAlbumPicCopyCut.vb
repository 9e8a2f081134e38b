' Moves one album picture's attached drawing objects out of the live per-picture collections into
' cut arrays and Cut* fields held in cPublicVar, then resets that picture's slot.
' SubAlbumAddCutPicInfoObject fills the buffer: it caches the thumbnail handle and layout
' settings, restores defaults, moves each object kind's items by key into a freshly sized array,
' and finally zeroes the picture's counts in cAlbumObjectArray. DeleteCutPicInfoObject empties it:
' it clears every cut array, deletes the clip-picture files those entries name, then drops the
' arrays. CutPicInfoObject runs the album cut and then the Mamezu cut for one picture number.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut
	
	Private emFlagPicMoveToOwnGroup As Boolean
	
	'クリップアート情報ファイル削除
	Public Sub DeleteCutPicInfoObject()

		Dim clsClipPic As cClipPic
		' k is the index shared by every clearing loop below. cnt holds the upper bound from
		' cDrawPicture.GetUbound, and each loop runs 0 To cnt, so a bound below 0 gives that loop
		' no iterations.
		Dim k As Integer 'ÉJÉEÉìÉ^
		Dim cnt As Integer
        ' fp is the clip folder inside the album temp data folder and fn a clip-picture file name;
        ' they are joined by plain concatenation, with no separator added here.
        Dim fn, fp As String

        'Ãıœ´ÃÿºÃﬂ√ØÃßÉILÉIÉnÉìÉhÉãÇÃÉNÉäÉA
        If cPublicVar.CutAlbumThumbBitmap <> 0 Then
            ' Resets the handle cached by SubAlbumAddCutPicInfoObject. Only the stored number
            ' changes here.
            cPublicVar.CutAlbumThumbBitmap = 0
        End If
		
		'ÇœÇ›Ç◊ÇÒÇ¶Çÿˆ∞¿±ÃﬂÇÃèëéÆ
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumYokoTextBoxObject, 0)
		' Each element is set to Nothing before the array itself is dropped further down; the same
		' pattern repeats for every object kind.
		For k = 0 To cnt
			cPublicVar.AlbumYokoTextBoxObject(k) = Nothing
		Next k
		'·∞π¿“≤›∂›ªÆ∂ﬁË∞ª‚
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumLineBalloonObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumLineBalloonObject(k) = Nothing
		Next k
		'–Ÿ‰’–∞
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumTateTextBoxObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumTateTextBoxObject(k) = Nothing
		Next k
		
		'æ∏Ê∏
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumArrowObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumArrowObject(k) = Nothing
		Next k
		'Ê∞Ø
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumEllipseObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumEllipseObject(k) = Nothing
		Next k
		'ãÈå`
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumRectObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumRectObject(k) = Nothing
		Next k
		'ê¸
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumLineObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumLineObject(k) = Nothing
		Next k
		'Ω¿º›ª
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumBracketsObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumBracketsObject(k) = Nothing
		Next k
		'ÇŸÇ±ﬁÇ¡
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumCurlyBraceObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumCurlyBraceObject(k) = Nothing
		Next k
		'ãÈå`
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumLeftBracketObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumLeftBracketObject(k) = Nothing
		Next k
		'ëΩäpå`
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumPolygonObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumPolygonObject(k) = Nothing
		Next k
		'∂ﬁ◊
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumPoleObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumPoleObject(k) = Nothing
		Next k
		'ÉOÉãÅ[ÉvÉIÉuÉWÉFÉNÉg
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumGroupObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumGroupObject(k) = Nothing
		Next k
		'¿∆∞ºŸ
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumMeasureObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumMeasureObject(k) = Nothing
		Next k
		'∞ﬂØ‰
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumLeadObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumLeadObject(k) = Nothing
		Next k
		'ÃØÃ±ÈÕØŸ
		cnt = cDrawPicture.GetUbound(cPublicVar.AlbumAddLineObject, 0)
		For k = 0 To cnt
			cPublicVar.AlbumAddLineObject(k) = Nothing
		Next k
		
		'‚√Ω¿Ÿ»ûÿ±
        cnt = cDrawPicture.GetUbound(cPublicVar.AlbumClipPicObject, 0)
        ' Clip pictures differ from the other kinds because each entry names a file in the temp
        ' clip folder, so the files are deleted before the references go. The cnt >= 0 check skips
        ' building the folder path when there are no entries.
        If cnt >= 0 Then
            fp = cPublicVar.m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder
            For k = 0 To cnt
                clsClipPic = cPublicVar.AlbumClipPicObject(k)
                If Not clsClipPic Is Nothing Then
                    fn = clsClipPic.FileName
                    ' The existence check keeps DeleteFile from throwing when the file is already
                    ' gone. Entries that are Nothing are skipped here, but their slot is still
                    ' cleared below.
                    If System.IO.File.Exists(fp & fn) Then
                        My.Computer.FileSystem.DeleteFile(fp & fn)
                    End If
                End If
                clsClipPic = Nothing
                cPublicVar.AlbumClipPicObject(k) = Nothing
            Next k
        End If
		'–Ÿ‰’–∞
		cPublicVar.AlbumYokoTextBoxObject = Nothing
		' The arrays are released only here, after the clip loop above has used AlbumClipPicObject
		' to find the file names. Dropping that array earlier would lose those names.
		cPublicVar.AlbumTateTextBoxObject = Nothing
		'æ∏Ê∏
		cPublicVar.AlbumArrowObject = Nothing
		'Ê∞Ø
		cPublicVar.AlbumEllipseObject = Nothing
		'ãÈå`
		cPublicVar.AlbumRectObject = Nothing
		'ê¸
		cPublicVar.AlbumLineObject = Nothing
		'Ω¿º›ª
		cPublicVar.AlbumBracketsObject = Nothing
		'ÇŸÇ±ﬁÇ¡
		cPublicVar.AlbumCurlyBraceObject = Nothing
		'ãÈå`
		cPublicVar.AlbumLeftBracketObject = Nothing
		'‚√Ω¿Ÿ»ûÿ±
		cPublicVar.AlbumClipPicObject = Nothing
		'·∞º‰ÕØÃ
		cPublicVar.AlbumLineBalloonObject = Nothing
		'ëΩäpå`
		cPublicVar.AlbumPolygonObject = Nothing
		'∂ﬁ◊
		cPublicVar.AlbumPoleObject = Nothing
		'ÉOÉãÅ[ÉvÉIÉuÉWÉFÉNÉg: ‚⁄ÿ±
		cPublicVar.AlbumGroupObject = Nothing
		'¿∆∞ºŸ
		cPublicVar.AlbumMeasureObject = Nothing
		'∞ﬂØ‰
		cPublicVar.AlbumLeadObject = Nothing
		'ÃØÃ±ÈÕØŸ
		cPublicVar.AlbumAddLineObject = Nothing
		
	End Sub
	
	'êÿÇËéÊÇËΩ◊∞ãÉÇÃÿ¿≤Ã ﬂÇÃçÌèú
	Public Sub CutPicInfoObject(ByVal PicNum As Integer)
		
		'±Ÿ¿ﬁ
		SubAlbumAddCutPicInfoObject(PicNum)
		
		'Ã◊Ø
		SubMamezuAddCutPicInfoObject(PicNum)
		
		
	End Sub
	
	'±Ÿ¿ﬁ”ΩÃﬂ‚⁄ÿ±ÇÃêÿÇËéÊÇËóﬂî∞ΩÆ¬∞ª
	Public Sub SubAlbumAddCutPicInfoObject(ByVal PicNum As Integer)
		
		' ka0 is the zero-based position within one object kind, and Count is the number of
		' objects of that kind recorded for PicNum.
		Dim ka0 As Integer
		' Declared as Object so one variable can carry items from every object collection below.
		' With Option Strict Off, the assignments into the typed cut arrays are resolved at run
		' time.
		Dim k As Object
		Dim Count As Integer
		
		'Ãıœ´ÃÿºÃﬂ√ØÃßÉILÉIÉnÉìÉhÉãÇÃÉLÉÉÉbÉVÉÖ
        cPublicVar.CutAlbumThumbBitmap = cPublicVar.m_AlbumThumbBitmap(PicNum).hBitmap
		'êÿÇËéÊÇËÇ≥ÇÍÇΩî‘çÜÇÃÃıœ´ÃÿÉn¥ÿ≤ƒÇì«Ç›çûÇ›ï‚ê≥ÇµÇƒÇ¢ÇÈÇ™ç°É∫Åº»¿∞√ƒŸ¬∞ª’ÃÿÇÕê›íË∫ÿÇ∑ÇÈÇ™ÇªÇÃëŒè€î‘çÜÇÃ√ØÃßÉI
		'ÉuÉWÉFÉNÉgÇçÌèúÇ∑ÇÈÇ‡ÇÃÇÃÃıœ´ÃÿÉn¥ÿ≤ƒÇ…ä÷Ç∑ÇÈèÓïÒÇÕçÌèúÇÊÇ§ê›íË∫ÿÇŒÇÈê›íË∫ÿÇí«â¡
		'Ãıœ´ÃÿºÃﬂ√ØÃßÉILÉIÉnÉìÉhÉã
        cPublicVar.m_AlbumThumbBitmap(PicNum).hBitmap = 0

		'Ãıœ´ÃÿÉn¥ÿ≤ƒî≠å©??ﬁ≥Ãﬁ∞ÃÚÊﬁê›íË÷Á∫≤ÃﬂÇÃÉNÉäÉA
        cPublicVar.m_AlbumThumbBitmap(PicNum).strFileName = ""

		'·◊Ÿﬁ∞Ãﬂ–°ª◊ÿË≤
		cPublicVar.CutPicSizeRate = cPicSizeRate.m_PicSizeRates(PicNum)
		'·◊Ÿﬁ∞Ãﬂø€“∏ª◊ÿË≤‚Ç¿¡ª◊ÿË≤»ûÿ±
		cPublicVar.CutPicAlignH = cPicSizeRate.m_PicAlignH(PicNum)
		'·◊Ÿﬁ∞Ãﬂø€“∏ª◊ÿË≤‚Ä§◊Ø¿…ª◊ÿË≤»ûÿ±
		cPublicVar.CutPicAlignV = cPicSizeRate.m_PicAlignV(PicNum)
		'Ãıœ´Ãÿè§é∏
		cPublicVar.CutAlbumPicInfo = cPublicVar.m_AlbumPicInfo(PicNum)

		'KBÉJÉrÉìé“Ç…ÇÊÇÈè„â∫ç∂âEêÆóùÇ…Ç∑ÇÈÅDãÛî’ÇÕç∂è„ìZèk
        cPicSizeRate.m_PicSizeRates(PicNum) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
		' The picture's size rate and alignment were read into the Cut* fields above before these
		' defaults are written. That order lets the cut buffer keep the picture's own settings
		' while the slot returns to mm_Rate1, centered both ways.
		cPicSizeRate.m_PicAlignH(PicNum) = nAlignH.mm_Center '‚◊Ø∑◊Ø¿À ª◊ÿË≤À ÃﬂÃ◊º≠›ªÆ∞
		cPicSizeRate.m_PicAlignV(PicNum) = nAlignV.mm_vCenter '‚◊Ø∑◊Ø¿À ª◊ÿË≤À ÃﬂÃ◊º≠›ªÆ∞
		
		' This reset comes after CutAlbumPicInfo was taken from the same slot, so the read sees
		' the picture's info before it is reset.
		cAlbum1.ResetAlbumPicInfo(PicNum)

		'∞ÃﬂΩƒ ÆH∞◊»∂ﬁ∞˘Ãî‘çÜëŒâûÇ∑ÇÈòAî‘ÇÃ◊º≠›ªÆ∞
		'íItateMWrkÇÕãÛîíïsâ¬
		'Øº∏√ﬁ◊Ø∏
		Count = cAlbumObjectArray.YokoTextBoxArray(0, PicNum)
		' The array is resized only when the picture has at least one object of this kind. ReDim
		' without Preserve gives Count fresh slots, all Nothing, so a key that yields Nothing
		' leaves its slot empty.
		If Count > 0 Then
			ReDim cPublicVar.AlbumYokoTextBoxObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			
			' Keys are strings built as (PicNum - 1) * 1000 + (ka0 + 1). For PicNum = 3 and ka0 =
			' 0 the key is "2001"; for ka0 = 4 it is "2005". Each picture owns the block from
			' (PicNum - 1) * 1000 + 1 to PicNum * 1000, so pictures stay apart for up to 1000
			' objects of one kind.
			k = cAlbumObjectDraw.m_colYokoTextBox(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colYokoTextBox(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				' The item is removed from the live collection and placed at the same position ka0
				' in the cut array. The object therefore leaves the album instead of being shared,
				' and the array order follows the key order.
				cPublicVar.AlbumYokoTextBoxObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'Øº∏√ﬁ◊Ø∏À≤›∂›ªÆ∂ﬁË∞ª‚
		Count = cAlbumObjectArray.LineBalloonArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumLineBalloonObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			' Line balloons use the same key formula and per-picture count as the text boxes
			' above.
			k = cAlbumObjectDraw.m_colLineBalloon(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colLineBalloon(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumLineBalloonObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'í˘êF
		Count = cAlbumObjectArray.TateTextBoxArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumTateTextBoxObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			' Tate text boxes are moved exactly like the Yoko ones, from their own count array and
			' collection.
			k = cAlbumObjectDraw.m_colTateTextBox(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colTateTextBox(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumTateTextBoxObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'æ∏Ê∏
		Count = cAlbumObjectArray.ArrowArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumArrowObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			' Arrows follow the same pattern. The count read here is still the picture's original
			' value, because no count is zeroed until every kind has been moved.
			k = cAlbumObjectDraw.m_colArrow(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colArrow(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumArrowObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		';çÁïvçÌèú
		'Øº∏√ﬁ◊Ø∏ë¸Ãºª‹Ø∏
		
		''Ê∞Ø₣ÒÔÉIÉuÉWÉFÉNÉg !!!! //ó} 091102 01Ç±Ç±Ç©ÇÁ//
		Count = cAlbumObjectArray.EllipseArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumEllipseObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			' Ellipses are moved by the same key scheme; missing items leave Nothing in their
			' slot.
			k = cAlbumObjectDraw.m_colEllipse(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colEllipse(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumEllipseObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'ãÈå`
		Count = cAlbumObjectArray.RectArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumRectObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			k = cAlbumObjectDraw.m_colRect(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colRect(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumRectObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'ê¸
		Count = cAlbumObjectArray.LineArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumLineObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			k = cAlbumObjectDraw.m_colLine(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colLine(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumLineObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'Ω¿º›ª
		Count = cAlbumObjectArray.BracketsArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumBracketsObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			k = cAlbumObjectDraw.m_colBrackets(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colBrackets(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumBracketsObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'ÇŸÇ±ﬁÇ¡
		Count = cAlbumObjectArray.CurlyBraceArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumCurlyBraceObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			k = cAlbumObjectDraw.m_colCurlyBrace(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colCurlyBrace(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumCurlyBraceObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		
		'ãÈå`
		Count = cAlbumObjectArray.LeftBracketArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumLeftBracketObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			k = cAlbumObjectDraw.m_colLeftBracket(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colLeftBracket(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumLeftBracketObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'‚√Ω¿Ÿ»ûÿ±
		Count = cAlbumObjectArray.ClipPicArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumClipPicObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			' The clip-picture objects moved here are the entries whose FileName
			' DeleteCutPicInfoObject later uses to remove files from the temp clip folder.
			k = cAlbumObjectDraw.m_colClipPic(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colClipPic(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumClipPicObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'ëΩäpå`
		Count = cAlbumObjectArray.PolygonArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumPolygonObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			k = cAlbumObjectDraw.m_colPolygon(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colPolygon(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumPolygonObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'∂ﬁ◊
		Count = cAlbumObjectArray.PoleArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumPoleObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			k = cAlbumObjectDraw.m_colPole(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colPole(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumPoleObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'ÉOÉãÅ[ÉvÉIÉuÉWÉFÉNÉg:
		Count = cAlbumObjectArray.GroupArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumGroupObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			' Group objects are moved by key like any other kind; nothing here reads a group's
			' contents.
			k = cAlbumObjectDraw.m_colGroup(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colGroup(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumGroupObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'¿∆∞ºŸ
		Count = cAlbumObjectArray.MeasureArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumMeasureObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			' Measure objects use the same per-picture key block.
			k = cAlbumObjectDraw.m_colMeasure(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colMeasure(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumMeasureObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'∞ﬂØ‰
		Count = cAlbumObjectArray.LeadArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumLeadObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			k = cAlbumObjectDraw.m_colLead(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colLead(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumLeadObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		
		'ÃØÃ±ÈÕØŸ
		Count = cAlbumObjectArray.AddLineArray(0, PicNum)
		If Count > 0 Then
			ReDim cPublicVar.AlbumAddLineObject(Count - 1)
		End If
		For ka0 = 0 To Count - 1
			
			' This is the last object kind. After this loop, every count read for PicNum has been
			' used, which allows the reset below.
			k = cAlbumObjectDraw.m_colAddLine(0)(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
			If Not k Is Nothing Then
				'‚◊º≠›ªÆ∞ÇÃÿ¿≤ÃﬂÇÃçÌèúÇﬂçXêVääåØ
				cAlbumObjectDraw.m_colAddLine(0).Remove(CStr((PicNum - 1) * 1000 + (ka0 + 1)))
				cPublicVar.AlbumAddLineObject(ka0) = k
				k = Nothing
			End If
		Next ka0
		'≤ÃØŒ‰∞ÇÃçXêV»ûÿ±
		cAlbumObjectArray.YokoTextBoxArray(0, PicNum) = 0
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
		' Marks the album as changed once the picture's slot and objects have been cleared.
		cAlbum1.SetAlbumDirty()
		
	End Sub
	
End Module
End Namespace
