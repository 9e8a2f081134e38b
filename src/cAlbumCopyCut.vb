' Moves one picture slot, with everything attached to it, out of the album and back in at another
' position. CutPicInfo first saves the slot's file name, title, comment, RTF text, mamezu
' settings, thumbnail handle and size/alignment. It then moves each of the slot's drawing objects,
' for both the album layer (collection index 0) and the mamezu layer (index 1), out of the keyed
' collections into module-level holding arrays. After that it closes the gap in the per-picture
' arrays and redraws. PastePicInfo opens a slot, moves the held objects back under keys for the
' new slot number and writes the saved strings into it. tmCutPicInfo.PicNum is nonzero only while
' a cut is held; a second cut made before any paste discards the held objects through
' DeleteCutPicInfoObject.
Imports FreePhotomasterPro.NET.cPageAttribute
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cAlbumObjectArray
Imports FreePhotomasterPro.NET.cAlbumObjectDraw
Imports FreePhotomasterPro.NET.cAlbumObject

Namespace FreePhotomasterPro.NET
Module cAlbumCopyCut
   '選択アルバム頁削除の場合は、不要なオブジェクトを全て消す。
	Public Sub DeleteCutPicInfoObject()
		' Discards a held cut that will never be pasted. It releases the held thumbnail, drops
		' every held object and deletes the clip-picture files on disk, then sets every holding
		' array back to Nothing.
		Dim i As Integer
		Dim Max As Integer
		Dim FileName As String
		Dim Folder As String
		Dim ClipPicObject As cClipPic
		' The cut thumbnail is released with DeleteObject and zeroed. This module holds the only
		' copy of the handle once SubAlbumAddCutPicInfoObject has taken it from its slot.
		If CutAlbumThumbBitmap <> 0 Then
			Call DeleteObject(CutAlbumThumbBitmap)
			CutAlbumThumbBitmap = 0
		End If
		' Each loop runs from 0 to the upper bound that GetUbound reports. An array that is still
		' Nothing needs a negative bound here for its loop to do nothing.
		Max = cDrawPicture.GetUbound(AlbumYokoTextBoxObject, 0)
		For i = 0 To Max
			AlbumYokoTextBoxObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumLineBalloonObject, 0)
		For i = 0 To Max
			AlbumLineBalloonObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumTateTextBoxObject, 0)
		For i = 0 To Max
			AlbumTateTextBoxObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumArrowObject, 0)
		For i = 0 To Max
			AlbumArrowObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumEllipseObject, 0)
		For i = 0 To Max
			AlbumEllipseObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumRectObject, 0)
		For i = 0 To Max
			AlbumRectObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumLineObject, 0)
		For i = 0 To Max
			AlbumLineObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumBracketsObject, 0)
		For i = 0 To Max
			AlbumBracketsObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumCurlyBraceObject, 0)
		For i = 0 To Max
			AlbumCurlyBraceObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumLeftBracketObject, 0)
		For i = 0 To Max
			AlbumLeftBracketObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumPolygonObject, 0)
		For i = 0 To Max
			AlbumPolygonObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumPoleObject, 0)
		For i = 0 To Max
			AlbumPoleObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumGroupObject, 0)
		For i = 0 To Max
			AlbumGroupObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumMeasureObject, 0)
		For i = 0 To Max
			AlbumMeasureObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumLeadObject, 0)
		For i = 0 To Max
			AlbumLeadObject(i) = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumAddLineObject, 0)
		For i = 0 To Max
			AlbumAddLineObject(i) = Nothing
		Next i
		
		
		' Clip pictures are handled apart from the other shapes because each one refers to a file
		' in the album's temporary folder, and that file must be removed as well as the object.
		Max = cDrawPicture.GetUbound(AlbumClipPicObject, 0)
		
		' イメージ領域内の全ての図形に対してループ
		If Max >= 0 Then
			' The file path is the temp data folder, then ClipFolder, then the object's FileName,
			' all joined with no separator added here.
			Folder = m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder
			For i = 0 To Max
				ClipPicObject = AlbumClipPicObject(i)
				FileName = ClipPicObject.FileName
				' The existence check lets a missing file pass silently instead of making
				' DeleteFile throw.
				If System.IO.File.Exists(Folder & FileName) Then
					My.Computer.FileSystem.DeleteFile(Folder & FileName)
				End If
				ClipPicObject = Nothing
				AlbumClipPicObject(i) = Nothing
			Next i
		End If
		' Resetting every holding array to Nothing matters. The cut routines ReDim a holding array
		' only when its count is above zero, so an array left allocated would be pasted again
		' later as stale objects.
		AlbumYokoTextBoxObject = Nothing
		AlbumTateTextBoxObject = Nothing
		AlbumArrowObject = Nothing
		AlbumEllipseObject = Nothing
		AlbumRectObject = Nothing
		AlbumLineObject = Nothing
		AlbumBracketsObject = Nothing
		AlbumCurlyBraceObject = Nothing
		AlbumLeftBracketObject = Nothing
		AlbumClipPicObject = Nothing
		AlbumLineBalloonObject = Nothing
		AlbumPolygonObject = Nothing
		AlbumPoleObject = Nothing
		AlbumGroupObject = Nothing
		AlbumMeasureObject = Nothing
		AlbumLeadObject = Nothing
		AlbumAddLineObject = Nothing
	End Sub
	
	''' <summary>
	''' Takes the album-layer objects and then the mamezu-layer objects of slot PicNum into the
	''' holding arrays. It also zeroes both layers' object counts for that slot.
	''' </summary>
	Public Sub AddCutPicInfoObject(ByVal PicNum As Integer)
		SubAlbumAddCutPicInfoObject(PicNum)
		SubMamezuAddCutPicInfoObject(PicNum)
	End Sub
	
	''' <summary>
	''' Moves the album-layer (index 0) objects of slot PicNum into the Album*Object holding arrays.
	''' Each object is removed from its collection as it is read, so afterwards the slot has no
	''' album-layer objects.
	''' </summary>
	Public Sub SubAlbumAddCutPicInfoObject(ByVal PicNum As Integer)
		Dim i As Integer
		Dim j As Integer
		Dim AlbumObj As Object
		
		' The thumbnail handle is moved, not shared. The slot's entry is set to 0 so only
		' CutAlbumThumbBitmap refers to it until a paste or a discard.
		CutAlbumThumbBitmap = AlbumThumbBitmap(PicNum)
		AlbumThumbBitmap(PicNum) = 0
		
		' Size rate and alignment are saved before being reset. Paste restores them from these
		' Cut* fields.
		CutPicSizeRate = cPicSizeRate.m_PicSizeRate(PicNum)
		CutPicAlignH = cPicSizeRate.m_PicAlignH(PicNum)
		CutPicAlignV = cPicSizeRate.m_PicAlignV(PicNum)
		
		'写真のサイズ、サムネイル、縦横指定を初期化
		cPicSizeRate.m_PicSizeRate(PicNum) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
		' The slot is put back to the defaults (mm_Rate1, centered horizontally and vertically)
		' because its contents are about to leave.
		cPicSizeRate.m_PicAlignH(PicNum) = nAlignH.mm_Center
		cPicSizeRate.m_PicAlignV(PicNum) = nAlignV.mm_vCenter
		
		' オブジェクトの複写及び削除
		i = YokoTextBoxArray(0, PicNum)
		' The holding array is sized to the slot's count only when that count is positive. With a
		' count of 0 the array is left as it was, which is why it must already be Nothing.
		If i > 0 Then ReDim AlbumYokoTextBoxObject(i - 1)
		For j = 0 To i - 1
			' Keys give each slot a block of 50: key = (PicNum - 1) * 50 + j + 1. For slot 3,
			' objects 0 to 2 have keys "101", "102" and "103". Holding index j keeps the order.
			AlbumObj = m_colYokoTextBox.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			' The object is removed right after being read, so the collection keeps no key for a
			' slot that is about to be deleted.
			m_colYokoTextBox.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumYokoTextBoxObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = LineBalloonArray(0, PicNum)
		If i > 0 Then ReDim AlbumLineBalloonObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colLineBalloon.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colLineBalloon.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumLineBalloonObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = TateTextBoxArray(0, PicNum)
		If i > 0 Then ReDim AlbumTateTextBoxObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colTateTextBox.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colTateTextBox.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumTateTextBoxObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = ArrowArray(0, PicNum)
		If i > 0 Then ReDim AlbumArrowObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colArrow.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colArrow.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumArrowObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = EllipseArray(0, PicNum)
		If i > 0 Then ReDim AlbumEllipseObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colEllipse.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colEllipse.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumEllipseObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = RectArray(0, PicNum)
		If i > 0 Then ReDim AlbumRectObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colRect.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colRect.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumRectObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = LineArray(0, PicNum)
		If i > 0 Then ReDim AlbumLineObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colLine.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colLine.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumLineObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = BracketsArray(0, PicNum)
		If i > 0 Then ReDim AlbumBracketsObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colBrackets.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colBrackets.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumBracketsObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = CurlyBraceArray(0, PicNum)
		If i > 0 Then ReDim AlbumCurlyBraceObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colCurlyBrace.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colCurlyBrace.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumCurlyBraceObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = LeftBracketArray(0, PicNum)
		If i > 0 Then ReDim AlbumLeftBracketObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colLeftBracket.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colLeftBracket.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumLeftBracketObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = ClipPicArray(0, PicNum)
		If i > 0 Then ReDim AlbumClipPicObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colClipPic.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colClipPic.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumClipPicObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = PolygonArray(0, PicNum)
		If i > 0 Then ReDim AlbumPolygonObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colPolygon.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colPolygon.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumPolygonObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = PoleArray(0, PicNum)
		If i > 0 Then ReDim AlbumPoleObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colPole.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colPole.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumPoleObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = GroupArray(0, PicNum)
		If i > 0 Then ReDim AlbumGroupObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colGroup.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colGroup.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumGroupObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = MeasureArray(0, PicNum)
		If i > 0 Then ReDim AlbumMeasureObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colMeasure.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colMeasure.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumMeasureObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = LeadArray(0, PicNum)
		If i > 0 Then ReDim AlbumLeadObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colLead.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colLead.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumLeadObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		i = AddLineArray(0, PicNum)
		If i > 0 Then ReDim AlbumAddLineObject(i - 1)
		For j = 0 To i - 1
			AlbumObj = m_colAddLine.Item(0).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colAddLine.Item(0).Remove(CStr((PicNum - 1) * 50 + j + 1))
			AlbumAddLineObject(j) = AlbumObj
			AlbumObj = Nothing
		Next j
		
		' Every album-layer count of the slot is zeroed only after all of its objects have been
		' moved.
		YokoTextBoxArray(0, PicNum) = 0
		TateTextBoxArray(0, PicNum) = 0
		ArrowArray(0, PicNum) = 0
		EllipseArray(0, PicNum) = 0
		RectArray(0, PicNum) = 0
		LineArray(0, PicNum) = 0
		BracketsArray(0, PicNum) = 0
		CurlyBraceArray(0, PicNum) = 0
		LeftBracketArray(0, PicNum) = 0
		ClipPicArray(0, PicNum) = 0
		LineBalloonArray(0, PicNum) = 0
		PolygonArray(0, PicNum) = 0
		PoleArray(0, PicNum) = 0
		GroupArray(0, PicNum) = 0
		MeasureArray(0, PicNum) = 0
		LeadArray(0, PicNum) = 0
		AddLineArray(0, PicNum) = 0
	End Sub
	
	''' <summary>
	''' Works like the album-layer routine but on collection index 1 and the Mamezu*Object holding
	''' arrays, with the same 50-keys-per-slot scheme.
	''' </summary>
	Public Sub SubMamezuAddCutPicInfoObject(ByVal PicNum As Integer)
		Dim i As Integer
		Dim j As Integer
		Dim AlbumMamezuObj As Object
		
		' The counts are read from row 1 of each two-row count array. For example,
		' YokoTextBoxArray(1, 4) = 2 moves keys "151" and "152" out of m_colYokoTextBox.Item(1).
		i = YokoTextBoxArray(1, PicNum)
		If i > 0 Then ReDim MamezuYokoTextBoxObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colYokoTextBox.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colYokoTextBox.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuYokoTextBoxObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = LineBalloonArray(1, PicNum)
		If i > 0 Then ReDim MamezuLineBalloonObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colLineBalloon.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colLineBalloon.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuLineBalloonObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = TateTextBoxArray(1, PicNum)
		If i > 0 Then ReDim MamezuTateTextBoxObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colTateTextBox.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colTateTextBox.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuTateTextBoxObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		i = ArrowArray(1, PicNum)
		If i > 0 Then ReDim MamezuArrowObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colArrow.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colArrow.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuArrowObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = EllipseArray(1, PicNum)
		If i > 0 Then ReDim MamezuEllipseObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colEllipse.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colEllipse.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuEllipseObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = RectArray(1, PicNum)
		If i > 0 Then ReDim MamezuRectObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colRect.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colRect.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuRectObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = LineArray(1, PicNum)
		If i > 0 Then ReDim MamezuLineObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colLine.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colLine.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuLineObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = BracketsArray(1, PicNum)
		If i > 0 Then ReDim MamezuBracketsObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colBrackets.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colBrackets.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuBracketsObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = CurlyBraceArray(1, PicNum)
		If i > 0 Then ReDim MamezuCurlyBraceObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colCurlyBrace.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colCurlyBrace.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuCurlyBraceObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = LeftBracketArray(1, PicNum)
		If i > 0 Then ReDim MamezuLeftBracketObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colLeftBracket.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colLeftBracket.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuLeftBracketObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = PolygonArray(1, PicNum)
		If i > 0 Then ReDim MamezuPolygonObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colPolygon.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colPolygon.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuPolygonObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = PoleArray(1, PicNum)
		If i > 0 Then ReDim MamezuPoleObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colPole.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colPole.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuPoleObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = GroupArray(1, PicNum)
		If i > 0 Then ReDim MamezuGroupObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colGroup.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colGroup.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuGroupObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = MeasureArray(1, PicNum)
		If i > 0 Then ReDim MamezuMeasureObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colMeasure.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colMeasure.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuMeasureObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		i = LeadArray(1, PicNum)
		If i > 0 Then ReDim MamezuLeadObject(i - 1)
		For j = 0 To i - 1
			AlbumMamezuObj = m_colLead.Item(1).Item(CStr((PicNum - 1) * 50 + j + 1))
			m_colLead.Item(1).Remove(CStr((PicNum - 1) * 50 + j + 1))
			MamezuLeadObject(j) = AlbumMamezuObj
			AlbumMamezuObj = Nothing
		Next j
		
		' The mamezu-layer counts for the slot are zeroed so the slot reads as having no mamezu
		' objects.
		YokoTextBoxArray(1, PicNum) = 0
		TateTextBoxArray(1, PicNum) = 0
		ArrowArray(1, PicNum) = 0
		EllipseArray(1, PicNum) = 0
		RectArray(1, PicNum) = 0
		LineArray(1, PicNum) = 0
		BracketsArray(1, PicNum) = 0
		CurlyBraceArray(1, PicNum) = 0
		LeftBracketArray(1, PicNum) = 0
		ClipPicArray(1, PicNum) = 0
		LineBalloonArray(1, PicNum) = 0
		PolygonArray(1, PicNum) = 0
		PoleArray(1, PicNum) = 0
		GroupArray(1, PicNum) = 0
		MeasureArray(1, PicNum) = 0
		LeadArray(1, PicNum) = 0
	End Sub
	
	''' <summary>
	''' Puts the held album-layer and mamezu-layer objects into slot PicNum. The slot is expected to
	''' have room opened at that position already.
	''' </summary>
	Public Sub PasteObjectToAlbum(ByVal PicNum As Integer)
		SubAlbumPasteObjectToAlbum(PicNum)
		SubMamezuPasteObjectToAlbum(PicNum)
	End Sub
	
	''' <summary>
	''' The reverse of SubAlbumAddCutPicInfoObject. It restores the thumbnail and size/alignment,
	''' then adds each held object under a key for slot PicNum and sets the counts from the holding
	''' arrays.
	''' </summary>
	Public Sub SubAlbumPasteObjectToAlbum(ByVal PicNum As Integer)
		Dim i As Integer
		Dim Max As Integer
		Dim AlbumObj As Object
		' The thumbnail handle goes back to the slot and the held copy is zeroed. A later
		' DeleteCutPicInfoObject then cannot release a handle the slot now owns.
		AlbumThumbBitmap(PicNum) = CutAlbumThumbBitmap
		CutAlbumThumbBitmap = 0
		'写真のサイズ、サムネイル、縦横指定を初期化
		cPicSizeRate.m_PicSizeRate(PicNum) = CutPicSizeRate
		cPicSizeRate.m_PicAlignH(PicNum) = CutPicAlignH
		cPicSizeRate.m_PicAlignV(PicNum) = CutPicAlignV
		' オブジェクトの複写及び削除
		Max = cDrawPicture.GetUbound(AlbumYokoTextBoxObject, 0)
		' The count is upper bound + 1. A holding array of 3 objects (bound 2) gives a count of 3,
		' and an array that is Nothing must give 0.
		YokoTextBoxArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumYokoTextBoxObject(i)
			' Keys are rebuilt for the new slot with the same formula. Objects cut from slot 3 and
			' pasted to slot 7 are re-keyed from "101" and so on to "301" and so on.
			m_colYokoTextBox.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			' Each holding entry is cleared once its object is in the collection, so the object
			' belongs to the collection alone.
			AlbumYokoTextBoxObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumLineBalloonObject, 0)
		LineBalloonArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumLineBalloonObject(i)
			m_colLineBalloon.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumLineBalloonObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumTateTextBoxObject, 0)
		TateTextBoxArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumTateTextBoxObject(i)
			m_colTateTextBox.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumTateTextBoxObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		Max = cDrawPicture.GetUbound(AlbumArrowObject, 0)
		ArrowArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumArrowObject(i)
			m_colArrow.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumArrowObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumEllipseObject, 0)
		EllipseArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumEllipseObject(i)
			m_colEllipse.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumEllipseObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumRectObject, 0)
		RectArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumRectObject(i)
			m_colRect.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumRectObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumLineObject, 0)
		LineArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumLineObject(i)
			m_colLine.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumLineObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumBracketsObject, 0)
		BracketsArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumBracketsObject(i)
			m_colBrackets.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumBracketsObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumCurlyBraceObject, 0)
		CurlyBraceArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumCurlyBraceObject(i)
			m_colCurlyBrace.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumCurlyBraceObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumLeftBracketObject, 0)
		LeftBracketArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumLeftBracketObject(i)
			m_colLeftBracket.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumLeftBracketObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumClipPicObject, 0)
		ClipPicArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumClipPicObject(i)
			m_colClipPic.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumClipPicObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumPolygonObject, 0)
		PolygonArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumPolygonObject(i)
			m_colPolygon.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumPolygonObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumPoleObject, 0)
		PoleArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumPoleObject(i)
			m_colPole.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumPoleObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumGroupObject, 0)
		GroupArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumGroupObject(i)
			m_colGroup.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumGroupObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumMeasureObject, 0)
		MeasureArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumMeasureObject(i)
			m_colMeasure.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumMeasureObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumLeadObject, 0)
		LeadArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumLeadObject(i)
			m_colLead.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumLeadObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(AlbumAddLineObject, 0)
		AddLineArray(0, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = AlbumAddLineObject(i)
			m_colAddLine.Item(0).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			AlbumAddLineObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		' All album holding arrays go back to Nothing. This keeps the rule that they are Nothing
		' whenever no cut is held.
		AlbumYokoTextBoxObject = Nothing
		AlbumTateTextBoxObject = Nothing
		AlbumArrowObject = Nothing
		AlbumEllipseObject = Nothing
		AlbumRectObject = Nothing
		AlbumLineObject = Nothing
		AlbumBracketsObject = Nothing
		AlbumCurlyBraceObject = Nothing
		AlbumLeftBracketObject = Nothing
		AlbumLineBalloonObject = Nothing
		AlbumPolygonObject = Nothing
		AlbumPoleObject = Nothing
		AlbumGroupObject = Nothing
		
		AlbumClipPicObject = Nothing
		AlbumMeasureObject = Nothing
		AlbumLeadObject = Nothing
		AlbumAddLineObject = Nothing
	End Sub
	
	''' <summary>
	''' The mamezu-layer half of a paste. It writes collection index 1 and row 1 of the count arrays
	''' from the Mamezu*Object holding arrays.
	''' </summary>
	Public Sub SubMamezuPasteObjectToAlbum(ByVal PicNum As Integer)
		Dim i As Integer
		Dim Max As Integer
		Dim AlbumObj As Object
		Max = cDrawPicture.GetUbound(MamezuYokoTextBoxObject, 0)
		' As in the album layer, the count is the holding array's upper bound + 1.
		YokoTextBoxArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuYokoTextBoxObject(i)
			m_colYokoTextBox.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuYokoTextBoxObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuLineBalloonObject, 0)
		LineBalloonArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuLineBalloonObject(i)
			m_colLineBalloon.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuLineBalloonObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuTateTextBoxObject, 0)
		TateTextBoxArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuTateTextBoxObject(i)
			m_colTateTextBox.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuTateTextBoxObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuArrowObject, 0)
		ArrowArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuArrowObject(i)
			m_colArrow.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuArrowObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuEllipseObject, 0)
		EllipseArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuEllipseObject(i)
			m_colEllipse.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuEllipseObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuRectObject, 0)
		RectArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuRectObject(i)
			m_colRect.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuRectObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuLineObject, 0)
		LineArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuLineObject(i)
			m_colLine.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuLineObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuBracketsObject, 0)
		BracketsArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuBracketsObject(i)
			m_colBrackets.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuBracketsObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuCurlyBraceObject, 0)
		CurlyBraceArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuCurlyBraceObject(i)
			m_colCurlyBrace.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuCurlyBraceObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuLeftBracketObject, 0)
		LeftBracketArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuLeftBracketObject(i)
			m_colLeftBracket.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuLeftBracketObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuPolygonObject, 0)
		PolygonArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuPolygonObject(i)
			m_colPolygon.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuPolygonObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuPoleObject, 0)
		PoleArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuPoleObject(i)
			m_colPole.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuPoleObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuGroupObject, 0)
		GroupArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuGroupObject(i)
			m_colGroup.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuGroupObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuMeasureObject, 0)
		MeasureArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuMeasureObject(i)
			m_colMeasure.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuMeasureObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		Max = cDrawPicture.GetUbound(MamezuLeadObject, 0)
		LeadArray(1, PicNum) = Max + 1
		For i = 0 To Max
			AlbumObj = MamezuLeadObject(i)
			m_colLead.Item(1).Add(CStr((PicNum - 1) * 50 + i + 1), AlbumObj)
			MamezuLeadObject(i) = Nothing
			AlbumObj = Nothing
		Next i
		
		' Clearing the mamezu holding arrays lets the next cut start from Nothing when a count of
		' 0 skips the ReDim.
		MamezuYokoTextBoxObject = Nothing
		MamezuTateTextBoxObject = Nothing
		MamezuArrowObject = Nothing
		MamezuEllipseObject = Nothing
		MamezuRectObject = Nothing
		MamezuLineObject = Nothing
		MamezuBracketsObject = Nothing
		MamezuCurlyBraceObject = Nothing
		MamezuLeftBracketObject = Nothing
		MamezuLineBalloonObject = Nothing
		MamezuPolygonObject = Nothing
		MamezuPoleObject = Nothing
		MamezuGroupObject = Nothing
		MamezuMeasureObject = Nothing
		MamezuLeadObject = Nothing
	End Sub
	
	'切り取り処理
	Public Sub CutPicInfo(Optional ByVal blnBackUp As Boolean = True, Optional ByVal blnShow As Boolean = True)
		' Cuts the selected picture slot. It first works out where the slot sits in the displayed
		' page or spread, then saves and removes the slot's data and moves the following pictures
		' up by one. blnShow controls redrawing and menu updates, and blnBackUp controls the
		' background save.
		Dim DeltaI As Integer
		Dim NumOfPicture As Integer
		Dim LineNum As Integer
		Dim StartPicNum As Integer
		Dim i As Integer
		Dim IndexI As Integer
		Dim Layout2Page As Integer
		Dim TotalKosu As Integer '総頁数
		Dim PageType As Integer
		Dim BlankRow As Integer '2頁目信方に９頁差し込まれる場合の空行数
		Dim MaxPicNum As Integer
		Dim SecondPageKosu As Integer
		Dim PicFilename As String
		Dim Contens As String
		
		Dim StartKosu As Integer
		Dim StartPageNum As Integer
		Try
			' StartPicNum is the album-wide slot number of the selected picture. StartKosu is the
			' number of slots on the left (or only) displayed page.
			StartPicNum = cPublicVar.m_SelectedPicNum
			StartKosu = GetKosu(cPublicVar.m_PageNumL)
			' In every layout, PageType is the 1-based position of the cut slot among the
			' displayed controls, and TotalKosu is the number of slots shown.
			If cPublicVar.LayoutType = LayoutPage.SinglePage Then
				'1ページレイアウトの場合
				TotalKosu = StartKosu
				BlankRow = 0
				StartPageNum = cPublicVar.m_PageNumL
				' On a single page, the slot's position on its page is also its control position.
				PageType = GetPicPos(StartPicNum)
			ElseIf cPublicVar.LayoutType = LayoutPage.Single_DoublePage Then 
				'1ページ右開き見開きレイアウトの場合
				SecondPageKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
				' A spread shown with the left page as the album's last page has only that page.
				' Otherwise both pages count, and a slot on the right page is shifted by the left
				' page's size.
				BlankRow = 0
				StartPageNum = cPublicVar.m_SelectedPageNum
				If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
					TotalKosu = StartKosu
					PageType = GetPicPos(StartPicNum)
				Else
					TotalKosu = StartKosu + SecondPageKosu
					If StartPageNum = cPublicVar.m_PageNumL Then
						PageType = GetPicPos(StartPicNum)
					Else
						' Example: with 4 slots on the left page and the picture at position 2 on
						' the right page, PageType = 2 + 4 = 6.
						PageType = GetPicPos(StartPicNum) + StartKosu
					End If
				End If
			Else
				'見開きレイアウトの場合
				SecondPageKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
				' The same rules as above, plus a special case for page 0.
				Layout2Page = cPublicVar.m_PageNumL
				StartPageNum = cPublicVar.m_SelectedPageNum
				Select Case Layout2Page
					' When the left page number is 0, only the right page holds pictures. BlankRow
					' = StartKosu shifts control indexes past the left page, so with 4 left slots,
					' picture position 1 uses control index 4.
					Case 0
						TotalKosu = SecondPageKosu
						BlankRow = StartKosu
						PageType = GetPicPos(StartPicNum)
					' The last page of the album has no right-hand page, so only its own slots are
					' counted.
					Case cPublicVar.m_TotalpageNum
						TotalKosu = StartKosu
						BlankRow = 0
						PageType = GetPicPos(StartPicNum)
					Case Else
						TotalKosu = StartKosu + SecondPageKosu
						BlankRow = 0
						If StartPageNum = cPublicVar.m_PageNumL Then
							PageType = GetPicPos(StartPicNum)
						Else
							PageType = GetPicPos(StartPicNum) + StartKosu
						End If
				End Select
			End If
			'初期化。追加フォーム上にあるすべての図形を消去
			Call cAlbummamezuArray.DeleteMamezuCopyObject()
			
			'すでに切り取り写真が存在している場合
			If cPublicVar.tmCutPicInfo.PicNum <> 0 Then
				' A previous cut that was never pasted is discarded before this cut takes over the
				' holding arrays and the thumbnail handle.
				Call DeleteCutPicInfoObject()
			End If
			' The slot's drawing objects must be taken out before the slot is deleted and the
			' arrays are shifted, because their keys are based on StartPicNum.
			AddCutPicInfoObject(StartPicNum)
			' A nonzero PicNum marks a held cut; PastePicInfo sets it back to 0.
			cPublicVar.tmCutPicInfo.PicNum = StartPicNum
			cPublicVar.tmCutPicInfo.PicName = cPublicVar.PicArray(StartPicNum)
			cPublicVar.tmCutPicInfo.TitleString = cPublicVar.TitleArray(StartPicNum)
			cPublicVar.tmCutPicInfo.RTFTitleString = cPublicVar.RTFTitleArray(StartPicNum)
			cPublicVar.tmCutPicInfo.CommentString = cPublicVar.CommentArray(StartPicNum)
			cPublicVar.tmCutPicInfo.RTFCommentString = cPublicVar.RTFCommentArray(StartPicNum)
			cPublicVar.tmCutPicInfo.FlagMamezuShow = cAlbummamezuArray.MamezuShowArray(StartPicNum)
			cPublicVar.tmCutPicInfo.MamezuPicName = cAlbummamezuArray.MamezuPicArray(StartPicNum)
			cPublicVar.tmCutPicInfo.MamezuSize = cAlbummamezuArray.MamezuSizeArray(StartPicNum)
			'まめ図写真も削除
			cAlbummamezuArray.MamezuShowArray(StartPicNum) = False
			' The mamezu show flag and picture name are cleared on the vacated slot once they have
			' been saved in tmCutPicInfo.
			cAlbummamezuArray.MamezuPicArray(StartPicNum) = ""
			'アルバムオブジェクト、RTF配列から該当頁の情報をすべて削除
			PseudDeleteAlbumObjectByPic(StartPicNum, 1, GetTotalKosu(cPublicVar.m_TotalpageNum))
			' Removes one slot at StartPicNum from the album object and RTF data, using the
			' album's total slot count as the range.
			PseudDeleteRTFArrayByPic(StartPicNum, 1, GetTotalKosu(cPublicVar.m_TotalpageNum))
			
			'写真移動ロジック
			m_FlagDraw = True
			' If pictures follow the cut one, the last occupied slot moves back by exactly one.
			If StartPicNum < LastPicNum Then
				LastPicNum = LastPicNum - 1
			Else
				'削除した写真が、最後の写真だった場合
				IndexI = StartPicNum
				' When the last picture itself was cut, the code scans back for the nearest slot
				' with a file name, stopping at 0. Example: cutting slot 7 with slot 6 empty and
				' slot 5 filled gives LastPicNum = 5.
				Do
					IndexI = IndexI - 1
					If IndexI < 1 Then
						IndexI = 0
						Exit Do
					End If
				Loop While cPublicVar.PicArray(IndexI) = ""
				LastPicNum = IndexI
			End If
			
			' Redrawing happens before the arrays are shifted. It therefore reads index DeltaI +
			' 1, which is the picture that will move into each control.
			If blnShow Then
				With cAlbum1.m_AlbumForm
					' Not the last page: every control from the cut position to the end of the
					' view is redrawn.
					If StartPageNum < m_TotalpageNum Then
						For i = PageType To TotalKosu
							' DeltaI starts at StartPicNum. With StartPicNum 10, PageType 3 and i
							' = 3, the control shows PicArray(11), the picture that will take slot
							' 10.
							DeltaI = StartPicNum + i - PageType
							' Reads past the end of the array show an empty picture.
							If DeltaI + 1 <= GetUbound(PicArray, 0) Then
								PicFilename = PicArray(DeltaI + 1)
							Else
								PicFilename = ""
							End If
							' Control index i - 1 + BlankRow turns the 1-based position into a
							' 0-based control index, allowing for a leading blank page.
							PictureShow(.ExPic(i - 1 + BlankRow), PicFilename, PictureFrom.MM_FromAlbum, 0, True) ' エコーをFalse
						Next 
						' Mode 3 shows generated picture numbers instead of stored titles. Only
						' the last control is blanked, and only on the last two pages.
						If m_TitleShowSelect <> 3 Then
							For i = PageType To TotalKosu
								DeltaI = StartPicNum + i - PageType
								If DeltaI + 1 <= GetUbound(TitleArray, 0) Then
									Contens = TitleArray(DeltaI + 1)
								Else
									Contens = ""
								End If
								DeltaI = StartPicNum + i - PageType
								VerticalAlignment(Contens, .ExTitle(i - 1 + BlankRow), i - 1 + BlankRow, TextBoxType.TitleType, -1, True)
							Next 
						Else
							If (m_PageNumL = m_TotalpageNum) Or (m_PageNumL = (m_TotalpageNum - 1)) Then
								VerticalAlignment("", .ExTitle(TotalKosu - 1 + BlankRow), TotalKosu - 1 + BlankRow, TextBoxType.TitleType, -1, True)
							End If
						End If
						
						If m_CommentShowSelect <> 3 Then
							For i = PageType To TotalKosu
								DeltaI = StartPicNum + i - PageType
								If DeltaI + 1 <= GetUbound(CommentArray, 0) Then
									Contens = CommentArray(DeltaI + 1)
								Else
									Contens = ""
								End If
								VerticalAlignment(Contens, .ExComment(i - 1 + BlankRow), i - 1 + BlankRow, TextBoxType.CommentType, -1, True)
							Next 
						Else
							If (m_PageNumL = m_TotalpageNum) Or (m_PageNumL = (m_TotalpageNum - 1)) Then
								VerticalAlignment("", .ExComment(TotalKosu - 1 + BlankRow), TotalKosu - 1 + BlankRow, TextBoxType.CommentType, -1, True)
							End If
						End If
						
						'写真番号自動及び写真番号表示の場合
						If (m_TitleShowSelect = 3) Or (m_CommentShowSelect = 3) Then
							' Pictures counted in slots 1 to StartPicNum - 1 give the starting
							' point for numbering.
							NumOfPicture = PicNumCount(1, StartPicNum - 1)
						End If
						' The highest slot to renumber is the last visible slot after the shift,
						' capped at the array's upper bound. Example: StartPicNum 10, TotalKosu 8
						' and PageType 3 give 16.
						If GetFlagTitle(StartPageNum) Then
							If StartPicNum + TotalKosu - PageType + 1 > GetUbound(TitleArray, 0) Then MaxPicNum = GetUbound(TitleArray, 0) Else MaxPicNum = StartPicNum + TotalKosu - PageType + 1
						Else
							If GetFlagComment(StartPageNum) Then
								If StartPicNum + TotalKosu - PageType + 1 > GetUbound(CommentArray, 0) Then MaxPicNum = GetUbound(CommentArray, 0) Else MaxPicNum = StartPicNum + TotalKosu - PageType + 1
							End If
						End If
						'写真番号設定
						Call TCPicNumRefresh(StartPicNum + 1, MaxPicNum, StartPicNum - PageType + 2 - BlankRow, NumOfPicture)
					Else
						' On the last page the loops stop one short of the end and the final
						' control is then blanked, because the shift leaves no picture for it.
						For i = PageType To TotalKosu - 1
							DeltaI = StartPicNum + i - PageType
							PicFilename = PicArray(DeltaI + 1)
							PictureShow(.ExPic(i - 1 + BlankRow), PicFilename, PictureFrom.MM_FromAlbum, 0, True) ' エコーをFalse
						Next 
						' This control index has no BlankRow added, unlike the title and comment
						' calls below.
						PictureShow(.ExPic(TotalKosu - 1), "", PictureFrom.MM_FromAlbum, 0, True) ' エコーをFalse
						If m_TitleShowSelect <> 3 Then
							For i = PageType To TotalKosu - 1
								DeltaI = StartPicNum + i - PageType
								Contens = TitleArray(DeltaI + 1)
								VerticalAlignment(Contens, .ExTitle(i - 1 + BlankRow), i - 1 + BlankRow, TextBoxType.TitleType, -1, True)
							Next 
						End If
						VerticalAlignment("", .ExTitle(TotalKosu - 1 + BlankRow), TotalKosu - 1 + BlankRow, TextBoxType.TitleType, -1, True)
						
						If m_CommentShowSelect <> 3 Then
							For i = PageType To TotalKosu - 1
								DeltaI = StartPicNum + i - PageType
								Contens = CommentArray(DeltaI + 1)
								VerticalAlignment(Contens, .ExComment(i - 1 + BlankRow), i - 1 + BlankRow, TextBoxType.CommentType, -1, True)
							Next 
						End If
						VerticalAlignment("", .ExComment(TotalKosu - 1 + BlankRow), TotalKosu - 1 + BlankRow, TextBoxType.CommentType, -1, True)
						'写真番号自動及び写真番号表示の場合
						If (m_TitleShowSelect = 3) Or (m_CommentShowSelect = 3) Then
							NumOfPicture = PicNumCount(1, StartPicNum - 1)
						End If
						' Here the renumber range ends at StartPicNum + TotalKosu - PageType, the
						' last slot on the final page.
						Call TCPicNumRefresh(StartPicNum + 1, StartPicNum + TotalKosu - PageType, StartPicNum - PageType + 2 - BlankRow, NumOfPicture)
					End If
				End With
			Else
				' Even without redrawing, the number base is still needed for PicNumArrayRefresh
				' below.
				If (m_TitleShowSelect = 3) Or (m_CommentShowSelect = 3) Then
					NumOfPicture = PicNumCount(1, StartPicNum - 1)
				End If
			End If
			
			'写真の配置変更割り込み
			LineNum = GetTotalKosu(cPublicVar.m_TotalpageNum)
			' Entries from StartPicNum + 1 to the end move down by one. With 12 slots and slot 5
			' cut, entries 6 to 12 become 5 to 11 and entry 12 is cleared. RTF text is not moved
			' in these loops.
			For i = StartPicNum + 1 To LineNum
				cPublicVar.PicArray(i - 1) = cPublicVar.PicArray(i)
			Next 
			For i = StartPicNum + 1 To LineNum
				cPublicVar.TitleArray(i - 1) = cPublicVar.TitleArray(i)
			Next 
			For i = StartPicNum + 1 To LineNum
				cPublicVar.CommentArray(i - 1) = cPublicVar.CommentArray(i)
			Next 
			'最後の写真情報を消す
			cPublicVar.PicArray(LineNum) = ""
			cPublicVar.TitleArray(LineNum) = ""
			cPublicVar.CommentArray(LineNum) = ""
			''''' 写真番号配列更新
			If cPublicVar.m_TitleShowSelect = 3 Then
				' The last argument selects titles (0) or comments (1). Stored numbers are rebuilt
				' from the cut slot on, starting from NumOfPicture.
				Call PicNumArrayRefresh(StartPicNum, LineNum - 1, 0, NumOfPicture)
			End If
			If cPublicVar.m_CommentShowSelect = 3 Then
				Call PicNumArrayRefresh(StartPicNum, LineNum - 1, 1, NumOfPicture)
			End If
			' Rebuilds the album objects and RTF data from the updated state.
			Call cAlbumObjectArray.SetAlbumObjectArray()
			Call cPageAttribute.SetRTFArray()
			Call cAlbum1.AlbumStatusStripRefresh()
			If blnShow Then
				If cAlbum1.IsFormShown("frmAlbumThumbNail") Then frmAlbumThumbnail.picThumbNailDetailRefresh()
				Call cAlbumPageViewLayout.RenewalPageView()
			End If
			' m_FlagDraw stays true for the whole update and is cleared here and in the Catch
			' block.
			m_FlagDraw = False
			' A background save needs both the caller's blnBackUp and the global
			' m_FlagDoAlbumBackUp.
			If blnBackUp Then
				If m_FlagDoAlbumBackUp = True Then
					Call cAlbum1.BackGroundSave()
				End If
			End If
			
			If blnShow Then
				' アルバム写真が一枚もない場合はページ操作関連のメニューが使えないようにする。　Ver2.3
				With cAlbum1.m_AlbumForm
					.MenuEnablePageHandle()
					' With no pictures left, the menus for picture handling are turned off.
					If LastPicNum = 0 Then
						.mnuSubAlbum1(2).Enabled = False
						.MenuEnableFalse()
					Else
						.MenuEnablePicHandle(StartPicNum)
					End If
				End With
			End If
		Catch ex As Exception
			' Any exception ends the cut wherever it stopped. Changes already made stay, and only
			' m_FlagDraw is reset.
			m_FlagDraw = False
		End Try
	End Sub
	
	'貼付処理
	Public Sub PastePicInfo(Optional ByVal blnBackUp As Boolean = True, Optional ByVal blnShow As Boolean = True)
		' Inserts the held cut at the insertion position m_PicAddIndex within the displayed pages.
		' It opens a slot, re-keys and restores the held objects, moves later pictures up and
		' writes the saved strings. It also adds a page when the last picture would otherwise fall
		' beyond the album.
		Dim j As Integer
		Dim StartPicNum As Integer
		Dim IndexNowPic As Integer
		Dim NowPageNum As Integer
		Dim LastPageNum As Integer
		Dim TotalPageKosu As Integer
		Dim StartKosu As Integer
		Dim SecondPageKosu As Integer
		Dim StartPageNum As Integer
		Dim TotalKosu As Integer '総頁数
		Dim StartPicType As Integer 'コピー開始位置を求める
		Dim BlankRow As Integer '2頁目信方に９頁差し込まれる場合の空行数
		Dim PastePageNum As Integer
		Dim PastedPicNum As Integer
		Dim NumOfPicture As Integer
		Try
			' The draw flag is raised for the whole paste and cleared at the end or in Catch.
			m_FlagDraw = True
			TotalPageKosu = m_TotalpageNum
			NowPageNum = m_PageNumL
			IndexNowPic = LastPicNum
			StartKosu = cPageAttribute.GetKosu(m_PageNumL)
			SecondPageKosu = cPageAttribute.GetKosu(m_PageNumL + 1)
			' m_PicAddIndex is a 0-based position across the displayed pages. StartPicNum is later
			' made relative to the page the slot lands on.
			StartPicType = m_PicAddIndex
			StartPicNum = m_PicAddIndex
			If cPublicVar.LayoutType = LayoutPage.SinglePage Then
				StartPageNum = NowPageNum '読込を開始するページ位置
				TotalKosu = StartKosu '総頁数
				BlankRow = 0
			ElseIf cPublicVar.LayoutType = LayoutPage.Single_DoublePage Then 
				BlankRow = 0
				' A position at or past the left page's slot count falls on the right page. With 4
				' left slots, position 5 becomes position 1 on page NowPageNum + 1.
				If StartPicType < StartKosu Then
					StartPageNum = NowPageNum
				Else
					StartPageNum = NowPageNum + 1 '読込を開始するページ位置
					StartPicNum = StartPicNum - StartKosu
				End If
				If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
					TotalKosu = StartKosu '総頁数
				Else
					TotalKosu = StartKosu + SecondPageKosu '総頁数
				End If
			Else
				' With page 0 on the left, the slot always lands on page 1, and BlankRow offsets
				' the controls as in CutPicInfo.
				If NowPageNum = 0 Then
					StartPicNum = StartPicNum - StartKosu
					StartPageNum = 1
					TotalKosu = SecondPageKosu
					BlankRow = StartKosu
				ElseIf NowPageNum = TotalPageKosu Then 
					StartPageNum = TotalPageKosu
					TotalKosu = StartKosu '総頁数
					BlankRow = 0
				Else
					If StartPicType < StartKosu Then
						StartPageNum = NowPageNum
					Else
						StartPageNum = NowPageNum + 1 '読込を開始するページ位置
						StartPicNum = StartPicNum - StartKosu
					End If
					TotalKosu = StartKosu + SecondPageKosu '総頁数
					BlankRow = 0
				End If
			End If
			' Converts to an album-wide slot number: the slots on all earlier pages, plus the
			' 0-based position, plus 1. With 20 slots before the page and position 2, the result
			' is 23.
			PastePageNum = GetTotalKosu(StartPageNum - 1) + StartPicNum + 1
			' The last occupied slot is remembered before the paste to decide below whether
			' pasting extends the album.
			PastedPicNum = IndexNowPic
			'使用されるオブジェクトを追加
			PseudAddAlbumObjectByPic(PastePageNum - 1, 1)
			' Space is opened at the target slot before PasteObjectToAlbum writes keys for
			' PastePageNum.
			PseudAddRTFArrayByPic(PastePageNum - 1, 1)
			'オブジェクトを描画指定位置に描く
			PasteObjectToAlbum(PastePageNum)
			'まめ図関連変数を変更
			cAlbummamezuArray.MamezuShowArray(PastePageNum) = cPublicVar.tmCutPicInfo.FlagMamezuShow
			' The mamezu settings saved by the cut are restored on the new slot.
			cAlbummamezuArray.MamezuPicArray(PastePageNum) = cPublicVar.tmCutPicInfo.MamezuPicName
			cAlbummamezuArray.MamezuSizeArray(PastePageNum) = cPublicVar.tmCutPicInfo.MamezuSize
			
			' Pasting at or before the slot after the last picture adds one to the picture count.
			' Pasting further on makes the pasted slot the new last one.
			If PastePageNum <= (PastedPicNum + 1) Then
				IndexNowPic = 1 + PastedPicNum
				LastPicNum = IndexNowPic
				LastPageNum = GetPicPageNum(IndexNowPic)
				If (cPublicVar.LayoutType = LayoutPage.Single_DoublePage) Or (cPublicVar.LayoutType = LayoutPage.DoublePage) Then
					If (cPublicVar.LayoutType = LayoutPage.DoublePage) Then
						' In a two-page layout the album must end on an even page, so an odd last
						' page such as 7 is rounded up to 8.
						If (LastPageNum Mod 2) = 1 Then LastPageNum = LastPageNum + 1
					End If
					
					' A page is added only when the last page is on screen and the new last
					' picture would fall on a page beyond it. The arrays are grown to match the
					' new page count.
					If (NowPageNum = TotalPageKosu) Then
						If (LastPageNum > TotalPageKosu) Then
							TotalKosu = StartKosu + cPageAttribute.GetAddKosu(TotalPageKosu + 1)
							BlankRow = 0
							Call cAlbum1.PseudAddAlbumArray(TotalKosu)
							If blnShow Then cAlbum1.RightPageShow() 'Ver2.2 Bugfix
							' m_TotalpageNum is updated before AddArraySizeWithPageInfo, which is
							' passed both the new and the old page counts.
							m_TotalpageNum = LastPageNum
							Call AddArraySizeWithPageInfo(m_TotalpageNum, TotalPageKosu, GetTotalKosu(TotalPageKosu))
						End If
					End If
				End If
			Else
				' Same page-extension logic as the branch above, with the pasted slot as the last
				' picture.
				IndexNowPic = PastePageNum
				LastPicNum = IndexNowPic
				LastPageNum = GetPicPageNum(IndexNowPic)
				If (cPublicVar.LayoutType = LayoutPage.Single_DoublePage) Or (cPublicVar.LayoutType = LayoutPage.DoublePage) Then
					If (cPublicVar.LayoutType = LayoutPage.DoublePage) Then
						If (LastPageNum Mod 2) = 1 Then LastPageNum = LastPageNum + 1
					End If
					
					If (NowPageNum = TotalPageKosu) Then
						If (LastPageNum > TotalPageKosu) Then
							TotalKosu = StartKosu + cPageAttribute.GetAddKosu(TotalPageKosu + 1)
							BlankRow = 0
							Call cAlbum1.PseudAddAlbumArray(TotalKosu)
							If blnShow Then cAlbum1.RightPageShow() 'Ver2.2 Bugfix
							m_TotalpageNum = LastPageNum
							Call AddArraySizeWithPageInfo(m_TotalpageNum, TotalPageKosu, GetTotalKosu(TotalPageKosu))
						End If
					End If
				End If
			End If
			If (cPublicVar.m_TitleShowSelect = 3) Or (cPublicVar.m_CommentShowSelect = 3) Then
				' Numbering starts from the pictures counted in the slots before the pasted one.
				NumOfPicture = PicNumCount(1, PastePageNum - 1)
			End If
			'RTFの場合の処理
			cPublicVar.RTFTitleArray(PastePageNum) = cPublicVar.tmCutPicInfo.RTFTitleString
			cPublicVar.RTFCommentArray(PastePageNum) = cPublicVar.tmCutPicInfo.RTFCommentString
			' The pasted picture's number is NumOfPicture + 1, counting itself.
			Call TCPicNumRefresh(PastePageNum, TotalKosu + PastePageNum - (StartPicType + 2), PastePageNum - (StartPicType + 1) - BlankRow, NumOfPicture + 1)
			
			' The page label is redrawn because the total page count may have just changed.
			cAlbum1.m_AlbumForm.LabelPageNumShow(NowPageNum, m_TotalpageNum)
			
			TotalKosu = GetTotalKosu(m_TotalpageNum) '総頁数
			' The loop copies from the end backward so that each entry is read before it is
			' overwritten. With 12 slots and a paste at 5, entry 11 goes to 12, and so on down to
			' entry 5 going to 6.
			For j = TotalKosu To PastePageNum + 1 Step -1
				cPublicVar.PicArray(j) = PicArray(j - 1)
			Next 
			For j = TotalKosu To PastePageNum + 1 Step -1
				cPublicVar.TitleArray(j) = TitleArray(j - 1)
			Next 
			For j = TotalKosu To PastePageNum + 1 Step -1
				cPublicVar.CommentArray(j) = CommentArray(j - 1)
			Next 
			
			'空いたところに挿入
			cPublicVar.PicArray(PastePageNum) = cPublicVar.tmCutPicInfo.PicName
			cPublicVar.TitleArray(PastePageNum) = cPublicVar.tmCutPicInfo.TitleString
			cPublicVar.RTFTitleArray(PastePageNum) = cPublicVar.tmCutPicInfo.RTFTitleString
			cPublicVar.CommentArray(PastePageNum) = cPublicVar.tmCutPicInfo.CommentString
			cPublicVar.RTFCommentArray(PastePageNum) = cPublicVar.tmCutPicInfo.RTFCommentString
			'写真番号自動及び写真番号表示の場合
			If cPublicVar.m_TitleShowSelect = 3 Then
				Call PicNumArrayRefresh(PastePageNum, TotalKosu, 0, NumOfPicture)
			End If
			If cPublicVar.m_CommentShowSelect = 3 Then
				Call PicNumArrayRefresh(PastePageNum, TotalKosu, 1, NumOfPicture)
			End If
			' The pictures are redrawn only after every array holds the pasted slot's data.
			If blnShow Then Call cAlbum1.PictureRenewal()
			'貼付終了残骸、取り消しゼロ
			cPublicVar.tmCutPicInfo.PicNum = 0
			
			' With tmCutPicInfo.PicNum now 0, the next cut will not call DeleteCutPicInfoObject,
			' so the objects and thumbnail just pasted are not released.
			Call cAlbumObjectArray.SetAlbumObjectArray()
			Call cPageAttribute.SetRTFArray()
			Call cAlbum1.AlbumStatusStripRefresh()
			If blnShow Then
				If cAlbum1.IsFormShown("frmAlbumThumbNail") Then frmAlbumThumbnail.picThumbNailDetailRefresh()
			End If
			' The draw flag is lowered before the optional background save.
			m_FlagDraw = False
			If blnBackUp Then
				If m_FlagDoAlbumBackUp = True Then
					Call cAlbum1.BackGroundSave()
				End If
			End If
			
			If blnShow Then
				' アルバム写真が一枚もない場合はページ操作関連のメニューが使えないようにする。　Ver2.3
				With cAlbum1.m_AlbumForm
					.MenuEnablePageHandle()
					If LastPicNum = 0 Then
						.mnuSubAlbum1(2).Enabled = False
						.MenuEnableFalse()
					Else
						.MenuEnablePicHandle(PastePageNum)
					End If
				End With
			End If
		Catch ex As Exception
			' As in CutPicInfo, a failure leaves any partial changes in place and only clears
			' m_FlagDraw.
			m_FlagDraw = False
		End Try
	End Sub
End Module
End Namespace
