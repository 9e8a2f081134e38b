' Moves one picture slot's contents to another slot within one album object set, then leaves the
' source slot empty. The work runs in a fixed order. First the per-slot picture settings move, and
' which settings move depends on whether Index is 0. Next the destination's objects are dropped
' from each object collection. Last the source's objects are re-keyed to the destination. Each
' object kind pairs a keyed collection m_colX(Index) with a count array XArray(Index, slot), and
' the key for object i of slot N is the string of (N - 1) * ObjectNumPerPic + i, so each slot owns
' its own block of keys.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray

	'Album object Array index=AlbumPageIndex


	'----------------------------------------------------
	Sub SubPseudMoveAlbumObjectByPic(ByVal Index As Integer, ByVal NDest As Integer, ByVal NSrc As Integer)
		' Any runtime error, such as removing or reading a key that is not in a collection, is
		' skipped and the next statement runs, so a partly filled slot does not stop the move.
		On Error Resume Next

		' Moving a slot onto itself must do nothing, because the clearing phase below would
		' otherwise delete the very objects it is about to move.
		If (NDest = NSrc) Then
			Exit Sub
		End If

		Dim bIsThumbPic As Boolean
		Dim vTemp As Object
		Dim i As Integer
		Dim strTemp As String
		Dim nTemp As Integer

		' Index 0 carries the thumbnail bitmap, size rate, alignment and picture info per slot,
		' and any other Index carries the show flag, picture string and size from
		' cAlbumMamezuArray instead.
		If Index = 0 Then
			If cPublicVar.m_AlbumThumbBitmap(NDest).hBitmap <> 0 Then
			End If
			' The handle and file name are handed over rather than duplicated: the source entry is
			' zeroed and blanked right after, so only the destination refers to the bitmap.
			cPublicVar.m_AlbumThumbBitmap(NDest).hBitmap = cPublicVar.m_AlbumThumbBitmap(NSrc).hBitmap
			cPublicVar.m_AlbumThumbBitmap(NDest).strFileName = cPublicVar.m_AlbumThumbBitmap(NSrc).strFileName
			cPublicVar.m_AlbumThumbBitmap(NSrc).hBitmap = 0
			cPublicVar.m_AlbumThumbBitmap(NSrc).strFileName = String.Empty
			' Each setting is copied to the destination and then set back to its default on the
			' source (rate mm_Rate1, centered horizontally and vertically), so an emptied slot
			' looks like a fresh one.
			cPicSizeRate.m_PicSizeRates(NDest) = cPicSizeRate.m_PicSizeRates(NSrc)
			cPicSizeRate.m_PicSizeRates(NSrc) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
			cPicSizeRate.m_PicAlignH(NDest) = cPicSizeRate.m_PicAlignH(NSrc)
			cPicSizeRate.m_PicAlignH(NSrc) = mObjectCommon.nAlignH.mm_Center
			cPicSizeRate.m_PicAlignV(NDest) = cPicSizeRate.m_PicAlignV(NSrc)
			cPicSizeRate.m_PicAlignV(NSrc) = mObjectCommon.nAlignV.mm_vCenter
			m_AlbumPicInfo(NDest) = m_AlbumPicInfo(NSrc)
			' The source picture info is reset only after it has been copied into NDest, so the
			' copy is taken first.
			Call cAlbum1.ResetAlbumPicInfo(NSrc)

		Else
			' Each value is staged in a local and written to NDest before NSrc is cleared, so the
			' source value is read before it is overwritten.
			bIsThumbPic = cAlbumMamezuArray.MamezuShowArray(NSrc)
			cAlbumMamezuArray.MamezuShowArray(NDest) = bIsThumbPic
			cAlbumMamezuArray.MamezuShowArray(NSrc) = False
			strTemp = cAlbumMamezuArray.MamezuPicArray(NSrc)
			cAlbumMamezuArray.MamezuPicArray(NDest) = strTemp
			cAlbumMamezuArray.MamezuPicArray(NSrc) = String.Empty

			' The size enum goes through an Integer and is cast back to EnumMamezuSize, and the
			' source then falls back to MM_Large.
			nTemp = CInt(cAlbumMamezuArray.MamezuSizeArray(NSrc))
			cAlbumMamezuArray.MamezuSizeArray(NDest) = CType(nTemp, cAlbumMamezuArray.EnumMamezuSize)
			cAlbumMamezuArray.MamezuSizeArray(NSrc) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
		End If

		' Clearing phase: the destination's existing objects are dropped from every collection
		' before anything is moved in, so the Add calls below never meet a key that is already
		' used. For NDest = 3 and a count of 2, keys 2 * ObjectNumPerPic + 1 and 2 *
		' ObjectNumPerPic + 2 are removed.
		nTemp = YokoTextBoxArray(Index, NDest)
		For i = 1 To nTemp
			m_colYokoTextBox(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		' The count goes to zero only after its keys are removed, because the loop bound was read
		' from it.
		YokoTextBoxArray(Index, NDest) = 0


		nTemp = LineBalloonArray(Index, NDest)
		For i = 1 To nTemp
			m_colLineBalloon(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		LineBalloonArray(Index, NDest) = 0

		nTemp = TateTextBoxArray(Index, NDest)
		For i = 1 To nTemp
			m_colTateTextBox(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		TateTextBoxArray(Index, NDest) = 0


		nTemp = ArrowArray(Index, NDest)
		For i = 1 To nTemp
			m_colArrow(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		ArrowArray(Index, NDest) = 0

		nTemp = EllipseArray(Index, NDest)
		For i = 1 To nTemp
			m_colEllipse(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		EllipseArray(Index, NDest) = 0

		nTemp = RectArray(Index, NDest)
		For i = 1 To nTemp
			m_colRect(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		RectArray(Index, NDest) = 0

		nTemp = LineArray(Index, NDest)
		For i = 1 To nTemp
			m_colLine(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		LineArray(Index, NDest) = 0

		nTemp = BracketsArray(Index, NDest)
		For i = 1 To nTemp
			m_colBrackets(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		BracketsArray(Index, NDest) = 0

		nTemp = CurlyBraceArray(Index, NDest)
		For i = 1 To nTemp
			m_colCurlyBrace(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		CurlyBraceArray(Index, NDest) = 0

		nTemp = LeftBracketArray(Index, NDest)
		For i = 1 To nTemp
			m_colLeftBracket(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		LeftBracketArray(Index, NDest) = 0
		' Clip pictures are the only kind with an extra step: DeleteClipPicFile(Index, NDest) runs
		' while the destination entries and count still exist, before they are removed.
		DeleteClipPicFile(Index, NDest)
		nTemp = ClipPicArray(Index, NDest)
		For i = 1 To nTemp
			m_colClipPic(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		ClipPicArray(Index, NDest) = 0

		nTemp = PolygonArray(Index, NDest)
		For i = 1 To nTemp
			m_colPolygon(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		PolygonArray(Index, NDest) = 0

		nTemp = PoleArray(Index, NDest)
		For i = 1 To nTemp
			m_colPole(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		PoleArray(Index, NDest) = 0

		nTemp = GroupArray(Index, NDest)
		For i = 1 To nTemp
			m_colGroup(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		GroupArray(Index, NDest) = 0

		nTemp = MeasureArray(Index, NDest)
		For i = 1 To nTemp
			m_colMeasure(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		MeasureArray(Index, NDest) = 0

		nTemp = LeadArray(Index, NDest)
		For i = 1 To nTemp
			m_colLead(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		LeadArray(Index, NDest) = 0

		nTemp = AddLineArray(Index, NDest)
		For i = 1 To nTemp
			m_colAddLine(Index).Remove(CStr((NDest - 1) * ObjectNumPerPic + i))
		Next
		AddLineArray(Index, NDest) = 0

		' Move phase: each source object is looked up under its old key, removed, and added back
		' under the same position i in the destination block. For NSrc = 2, NDest = 5 and i = 1,
		' key ObjectNumPerPic + 1 becomes 4 * ObjectNumPerPic + 1, so objects keep their order
		' within the slot.
		nTemp = YokoTextBoxArray(Index, NSrc)
		For i = 1 To nTemp
			' If the lookup fails, the error is skipped and vTemp keeps its last value. That value
			' is Nothing, because vTemp starts as Nothing and is reset after each move, so a
			' missing key is passed over.
			vTemp = m_colYokoTextBox(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colYokoTextBox(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				' The add takes the new key first and the object second, and it comes after the
				' removal, so the object sits under only one key.
				m_colYokoTextBox(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		' The destination count is taken from the source count as read before the loop, not from
		' how many lookups succeeded.
		YokoTextBoxArray(Index, NDest) = nTemp
		' Zeroing the source count marks the slot as empty, so later loops over it do nothing.
		YokoTextBoxArray(Index, NSrc) = 0


		nTemp = LineBalloonArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colLineBalloon(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colLineBalloon(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colLineBalloon(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		LineBalloonArray(Index, NDest) = nTemp
		LineBalloonArray(Index, NSrc) = 0

		nTemp = TateTextBoxArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colTateTextBox(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colTateTextBox(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colTateTextBox(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		TateTextBoxArray(Index, NDest) = nTemp
		TateTextBoxArray(Index, NSrc) = 0


		nTemp = ArrowArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colArrow(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colArrow(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colArrow(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		ArrowArray(Index, NDest) = nTemp
		ArrowArray(Index, NSrc) = 0

		nTemp = EllipseArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colEllipse(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colEllipse(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colEllipse(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		EllipseArray(Index, NDest) = nTemp
		EllipseArray(Index, NSrc) = 0

		nTemp = RectArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colRect(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colRect(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colRect(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		RectArray(Index, NDest) = nTemp
		RectArray(Index, NSrc) = 0

		nTemp = LineArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colLine(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colLine(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colLine(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next

		' The same remove-then-add pattern repeats for each remaining kind, and each count pair is
		' updated right after its own loop.
		LineArray(Index, NDest) = nTemp
		LineArray(Index, NSrc) = 0

		nTemp = BracketsArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colBrackets(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colBrackets(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colBrackets(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		BracketsArray(Index, NDest) = nTemp
		BracketsArray(Index, NSrc) = 0

		nTemp = CurlyBraceArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colCurlyBrace(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colCurlyBrace(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colCurlyBrace(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		CurlyBraceArray(Index, NDest) = nTemp
		CurlyBraceArray(Index, NSrc) = 0


		nTemp = LeftBracketArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colLeftBracket(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colLeftBracket(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colLeftBracket(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		LeftBracketArray(Index, NDest) = nTemp
		LeftBracketArray(Index, NSrc) = 0

		' Clip pictures are moved like the other kinds here: no file step runs for the source,
		' since its entries keep their objects under new keys.
		nTemp = ClipPicArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colClipPic(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colClipPic(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colClipPic(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		ClipPicArray(Index, NDest) = nTemp
		ClipPicArray(Index, NSrc) = 0

		nTemp = PolygonArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colPolygon(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colPolygon(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colPolygon(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		PolygonArray(Index, NDest) = nTemp
		PolygonArray(Index, NSrc) = 0

		nTemp = PoleArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colPole(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colPole(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colPole(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		PoleArray(Index, NDest) = nTemp
		PoleArray(Index, NSrc) = 0

		' Groups are re-keyed the same way, by slot position alone, like the other kinds.
		nTemp = GroupArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colGroup(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colGroup(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colGroup(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		GroupArray(Index, NDest) = nTemp
		GroupArray(Index, NSrc) = 0


		nTemp = MeasureArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colMeasure(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colMeasure(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colMeasure(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		MeasureArray(Index, NDest) = nTemp
		MeasureArray(Index, NSrc) = 0


		nTemp = LeadArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colLead(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colLead(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colLead(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next
		LeadArray(Index, NDest) = nTemp
		LeadArray(Index, NSrc) = 0

		' AddLine is the last kind handled. After it, every collection shown has its source block
		' empty and its destination block filled.
		nTemp = AddLineArray(Index, NSrc)
		For i = 1 To nTemp
			vTemp = m_colAddLine(Index).Item(CStr((NSrc - 1) * ObjectNumPerPic + i))
			If Not vTemp Is Nothing Then
				m_colAddLine(Index).Remove(CStr((NSrc - 1) * ObjectNumPerPic + i))
				m_colAddLine(Index).Add(CStr((NDest - 1) * ObjectNumPerPic + i), vTemp)
				vTemp = Nothing
			End If
		Next i
		' After this, every count for NSrc in this Index is zero, and the destination counts match
		' what the source held.
		AddLineArray(Index, NDest) = nTemp
		AddLineArray(Index, NSrc) = 0
	End Sub

End Module
End Namespace
